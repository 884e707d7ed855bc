' Saves text to a new RTF file under the relative Data/Documents folder and reads back the whole
' text of an RTF file the user picks in an open dialog.
Imports System.IO
Imports System.Windows.Forms

Public Class DocumentManager

    Private basePath As String = "Data/Documents/"

    Sub Save(content As String)

        If Not Directory.Exists(basePath) Then
            Directory.CreateDirectory(basePath)
        End If

        ' The clock's tick count names the file, so each save creates a new file.
        Dim filePath As String = Path.Combine(basePath, "doc_" & DateTime.Now.Ticks & ".rtf")
        File.WriteAllText(filePath, content)

    End Sub

    Function Open() As String
        Using ofd As New OpenFileDialog()
            ofd.Filter = "RTF Files|*.rtf"

            If ofd.ShowDialog() = DialogResult.OK Then
                Return File.ReadAllText(ofd.FileName)
            End If
        End Using

        ' A cancelled dialog yields an empty string.
        Return ""
    End Function

End Class
