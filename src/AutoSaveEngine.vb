Imports System.IO
Imports System.Timers
Imports System.Windows.Forms

Public Class AutoSaveEngine
    ''' <summary>
    ''' Timer interval is 5000 ms.
    ''' </summary>
    Dim saveTimer As New System.Timers.Timer(5000)

    Sub Start(rtb As RichTextBox)
        ' Runs on the editor's own thread and overwrites the same file each time; write errors are
        ' ignored.
        saveTimer.SynchronizingObject = rtb
        AddHandler saveTimer.Elapsed, Sub()
            Try
                Directory.CreateDirectory("Data/Temp/")
                File.WriteAllText("Data/Temp/autosave.rtf", rtb.Rtf)
            Catch
            End Try
        End Sub
        saveTimer.Start()
    End Sub

End Class
