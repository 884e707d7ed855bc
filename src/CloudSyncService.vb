Imports System.Net.Http
Imports System.Text

Public Class CloudSyncService
    Dim client As New HttpClient()

    ''' <summary>
    ''' Async Sub, so callers cannot await it or see request failures.
    ''' </summary>
    Async Sub Upload(content As String)
        Dim data As New StringContent(content, Encoding.UTF8, "application/json")
        Await client.PostAsync(My.Settings.CloudUploadUrl, data)
    End Sub

End Class
