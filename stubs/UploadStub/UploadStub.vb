' Stand-in for the cloud upload endpoint that CloudSyncService posts to, which can't be had here.
' It listens on a loopback port and keeps each body it is sent as a file in a folder:
'   mono UploadStub.exe <port> <folder>
' then point My.Settings.CloudUploadUrl at http://127.0.0.1:<port>/upload.
Imports System.IO
Imports System.Net

Public Module UploadStub

    Sub Main(args() As String)
        Start(CInt(args(0)), args(1))
        Console.WriteLine("Keeping uploads to port " & args(0) & " in " & args(1))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Serves until the returned listener is stopped; the Nth body goes to upload-N.json.
    ''' </summary>
    Public Function Start(port As Integer, folder As String) As HttpListener
        Directory.CreateDirectory(folder)
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Dim serve As New Threading.Thread(
            Sub()
                Dim count = 0
                Try
                    While listener.IsListening
                        Dim context = listener.GetContext()
                        count += 1
                        Using reader As New StreamReader(context.Request.InputStream)
                            File.WriteAllText(Path.Combine(folder, "upload-" & count & ".json"), reader.ReadToEnd())
                        End Using
                        context.Response.Close()
                    End While
                Catch ex As Exception When Not listener.IsListening
                End Try
            End Sub) With {.IsBackground = True}
        serve.Start()
        Return listener
    End Function

End Module
