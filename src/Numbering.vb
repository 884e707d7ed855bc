''' <summary>
''' A numbered list at the caret: ToggleNumbering starts it with "1. " at the line's start, and
''' while it is on each Enter starts the new line with the next number.
''' </summary>
Module Numbering

    Private isNumbering As Boolean = False
    Private nextNumber As Integer = 1

    Sub ToggleNumbering(rtb As RichTextBox)
        If isNumbering Then
            Reset()
            Return
        End If
        isNumbering = True

        ' Same placement as the bullet button: the prefix goes at the start of the caret's line.
        Dim lineStart = rtb.GetFirstCharIndexFromLine(rtb.GetLineFromCharIndex(rtb.SelectionStart))
        rtb.Select(lineStart, 0)
        rtb.SelectedText = nextNumber & ". "
        nextNumber += 1
    End Sub

    ''' <summary>
    ''' Enter is answered here in place of the editor's own line break.
    ''' </summary>
    Sub HandleKeyPress(rtb As RichTextBox, e As KeyEventArgs)
        If Not isNumbering OrElse e.KeyCode <> Keys.Enter Then Return

        rtb.SelectedText = vbLf & nextNumber & ". "
        nextNumber += 1
        e.SuppressKeyPress = True
    End Sub

    Sub Reset()
        isNumbering = False
        nextNumber = 1
    End Sub

End Module
