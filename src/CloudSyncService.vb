Imports System.Net.Http
Imports System.Text

Public Class CloudSyncService
    Dim client As New HttpClient()

    ''' <summary>
    ''' Async Sub, so callers cannot await it; a failed request or an error status is shown in a
    ''' message.
    ''' </summary>
    Async Sub Upload(content As String)
        Dim data As New StringContent(content, Encoding.UTF8, "application/json")
        Try
            Dim response = Await client.PostAsync(My.Settings.CloudUploadUrl, data)
            response.EnsureSuccessStatusCode()
        Catch ex As Exception
            MessageBox.Show("Upload failed: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
