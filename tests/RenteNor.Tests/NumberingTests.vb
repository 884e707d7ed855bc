''' <summary>
''' Drives Numbering directly, with PressEnter standing in for the editor: it adds a plain line feed
''' unless HandleKeyPress suppressed the key. The prefix goes at the line's start wherever the caret
''' is, and Reset or a second toggle stops the numbers.
''' </summary>
Public Class NumberingTests
    Inherits UiTest

    Private Shared Sub PressEnter(rtb As RichTextBox)
        Dim e As New KeyEventArgs(Keys.Enter)
        Numbering.HandleKeyPress(rtb, e)
        If Not e.SuppressKeyPress Then rtb.SelectedText = vbLf
    End Sub

    <Fact>
    Sub ToggleNumbersLinesUntilToggledOffAndResetStartsAgain()
        Using rtb As New RichTextBox With {.Text = "one"}
            rtb.Select(2, 0)
            Numbering.ToggleNumbering(rtb)
            Assert.Equal("1. one", rtb.Text)

            rtb.Select(rtb.TextLength, 0)
            PressEnter(rtb)
            rtb.SelectedText = "two"
            Assert.Equal("1. one" & vbLf & "2. two", rtb.Text)

            Numbering.Reset()
            PressEnter(rtb)
            Numbering.ToggleNumbering(rtb)
            Assert.Equal("1. one" & vbLf & "2. two" & vbLf & "1. ", rtb.Text)

            Numbering.ToggleNumbering(rtb)
            PressEnter(rtb)
            Assert.Equal("1. one" & vbLf & "2. two" & vbLf & "1. " & vbLf, rtb.Text)
        End Using
    End Sub

End Class
