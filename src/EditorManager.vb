' Keeps one RichTextBox per tab page of the TabControl passed to the constructor. CreateDocument
' adds a tab holding a filled editor and selects it, GetEditor finds the editor in the selected
' tab, and CloseDocument removes and disposes a tab.
Imports System.Windows.Forms

Public Class EditorManager

    Private _tabControl As TabControl

    Sub New(tabControl As TabControl)
        _tabControl = tabControl
    End Sub

    Function CreateDocument(title As String) As RichTextBox

        Dim tab As New TabPage(title)
        Dim editor As New RichTextBox()

        editor.Dock = DockStyle.Fill
        editor.Multiline = True
        editor.AcceptsTab = True
        editor.WordWrap = True
        editor.ScrollBars = RichTextBoxScrollBars.Both
        ' Keeps the selection highlighted when focus moves out of the editor.
        editor.HideSelection = False

        tab.Controls.Add(editor)
        _tabControl.TabPages.Add(tab)
        _tabControl.SelectedTab = tab

        Return editor
    End Function

    Function GetEditor() As RichTextBox
        If _tabControl.SelectedTab Is Nothing Then Return Nothing
        If _tabControl.SelectedTab.Controls.Count = 0 Then Return Nothing

        ' Relies on the editor being the tab's first control, as CreateDocument adds it; TryCast
        ' returns Nothing if that control is not a RichTextBox.
        Return TryCast(_tabControl.SelectedTab.Controls(0), RichTextBox)
    End Function

    Sub CloseDocument(tab As TabPage)
        If tab IsNot Nothing Then
            _tabControl.TabPages.Remove(tab)
            ' Disposing after removal also disposes the tab's child editor.
            tab.Dispose()
        End If
    End Sub

End Class
