''' <summary>
''' Drives MainForm as a user would, through menu items, toolbar buttons and protected On methods,
''' with each test's window opened by StartMain on a fresh trial of 10080 minutes, one week. Dialogs
''' are answered through UiTest's Answering, so counts of Seen include the trial-active box answered
''' at startup. ExpiredTrialTests starts instead from a trial that has already run out.
''' </summary>
Public Class MainFormTests
    Inherits UiTest

    ''' <summary>
    ''' Field initializers run after UiTest's constructor, so the window opens inside this test's
    ''' own folders, and each test instance gets a new window.
    ''' </summary>
    Private ReadOnly main As MainForm = StartMain()

    Private Function Editor() As RichTextBox
        Return DirectCast(main.tabControl.SelectedTab.Controls(0), RichTextBox)
    End Function

    Private Shared Function Item(menu As ToolStripDropDownItem, text As String) As ToolStripItem
        Return menu.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = text)
    End Function

    Private Function NewDocument(text As String) As RichTextBox
        Item(main.fileDropDown, "New").PerformClick()
        ' Inserted at the caret as an edit, which the undo test takes back in one step.
        If text <> "" Then Editor().SelectedText = text
        Return Editor()
    End Function

    Private Sub SaveAs(file As String, ParamArray replies() As Action(Of Form))
        Answering(AddressOf Item(main.fileDropDown, "Save As").PerformClick, {Pick(file)}.Concat(replies).ToArray())
    End Sub

    <Fact>
    Sub NewOpensAnEmptyTab()
        Item(main.fileDropDown, "New").PerformClick()
        Assert.Equal(1, main.tabControl.TabCount)
        Assert.Equal("New Document", main.tabControl.SelectedTab.Text)
        Assert.Equal("", Editor().Text)
    End Sub

    <Fact>
    Sub OpenReadsRtfWithFormattingAndTxtAsText()
        File.WriteAllText(Path.Combine(Folder, "a.rtf"), "{\rtf1\ansi {\b bold} plain}")
        File.WriteAllText(Path.Combine(Folder, "b.txt"), "{\b plain}")
        Answering(AddressOf Item(main.fileDropDown, "Open").PerformClick, Pick("a.rtf"))
        Assert.Equal("a.rtf", main.tabControl.SelectedTab.Text)
        ' RTF is parsed, so the control words vanish while bold stays on the first word.
        Assert.Equal("bold plain", Editor().Text)
        Editor().Select(0, 1)
        Assert.True(Editor().SelectionFont.Bold)

        Answering(AddressOf Item(main.fileDropDown, "Open").PerformClick, Pick("b.txt"))
        Assert.Equal({"a.rtf", "b.txt"}, main.tabControl.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
        ' The .txt file is loaded as plain text, so its braces and control word stay.
        Assert.Equal("{\b plain}", Editor().Text)

        ' A malformed RTF and an unsupported format are told and leave no tab behind.
        File.WriteAllText(Path.Combine(Folder, "c.rtf"), "{\rtf1 \'zz}")
        Answering(AddressOf Item(main.fileDropDown, "Open").PerformClick, Pick("c.rtf"), Click("OK"))
        Answering(AddressOf Item(main.fileDropDown, "Open").PerformClick, Pick("d.doc"), Click("OK"))
        Assert.Equal("Unsupported format.", Seen.Last())
        ' Each failure is answered with one OK, and the count stays at the two tabs from a.rtf and
        ' b.txt.
        Assert.Equal(2, main.tabControl.TabCount)
    End Sub

    <Fact>
    Sub SaveAsWritesRtfAndTxtAndSaveWritesAgainButPdfNeedsPremium()
        Dim rtb = NewDocument("first")
        SaveAs("a.rtf")
        Assert.Equal("a.rtf", main.tabControl.SelectedTab.Text)
        ' Line breaks are removed because the regex dot doesn't match them and the RTF may span
        ' lines.
        Assert.Matches("^{\\rtf1.*first", File.ReadAllText(Path.Combine(Folder, "a.rtf")).Replace(vbLf, ""))

        rtb.Text = "second"
        SaveAs("a.txt")
        Assert.Equal("a.txt", main.tabControl.SelectedTab.Text)
        rtb.Text = "third"
        ' Save on a tab that already has a file opens no dialog and writes the plain text to
        ' a.txt.
        Answering(AddressOf Item(main.fileDropDown, "Save").PerformClick)
        Assert.Equal("third", File.ReadAllText(Path.Combine(Folder, "a.txt")))

        SaveAs("c.pdf", Click("OK"))
        Assert.Equal("🔒 Premium required for this format.", Seen.Last())
        Assert.False(File.Exists(Path.Combine(Folder, "c.pdf")))
        ' Five: the startup box, three Save As file dialogs and the premium box; Save added none.
        Assert.Equal(5, Seen.Count)

        ' A file that can't be written is told, and the tab stays as it was.
        SaveAs("no such folder/d.txt", Click("OK"))
        Assert.StartsWith("Error saving file: ", Seen.Last())
        Assert.Equal("a.txt", main.tabControl.SelectedTab.Text)
    End Sub

    <Fact>
    Sub UndoRedoAndTheContextMenu()
        Dim rtb = NewDocument("hello")
        Dim menu = Function(text As String) rtb.ContextMenuStrip.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = text)
        main.undoButton.PerformClick()
        Assert.Equal("", rtb.Text)
        main.redoButton.PerformClick()
        Assert.Equal("hello", rtb.Text)
        menu("Undo").PerformClick()
        Assert.Equal("", rtb.Text)
        menu("Redo").PerformClick()
        Assert.Equal("hello", rtb.Text)

        rtb.Select(0, 2)
        menu("Cut").PerformClick()
        Assert.Equal("llo", rtb.Text)
        ' Cutting the first two characters of hello leaves llo; the caret at 3 is its end, so the
        ' paste appends he.
        rtb.Select(3, 0)
        menu("Paste").PerformClick()
        Assert.Equal("llohe", rtb.Text)
        menu("Select All").PerformClick()
        Assert.Equal(5, rtb.SelectionLength)
        menu("Copy").PerformClick()
        Assert.Equal("llohe", Clipboard.GetText())
    End Sub

    <Fact>
    Sub FontSizeAndStyleBoxesChangeTheSelectionOnly()
        Dim rtb = NewDocument("plain bold")
        Dim before = rtb.SelectionFont
        ' Characters 6 to 9 are the word bold, the only ones that should change.
        rtb.Select(6, 4)
        ' A family other than the combo's and the editor's, so the family handler runs on any font list.
        Dim family = main.fontCombo.Items.Cast(Of String)().First(Function(f) f <> CStr(main.fontCombo.SelectedItem) AndAlso f <> before.FontFamily.Name)
        main.fontCombo.SelectedItem = family
        main.fontSizeCombo.SelectedItem = 20
        main.styleCombo.SelectedItem = "Bold"

        ' Position 7 falls inside the changed word and position 1 inside plain, which must keep
        ' the earlier font.
        rtb.Select(7, 1)
        Assert.Equal(family, rtb.SelectionFont.FontFamily.Name)
        Assert.Equal(20, rtb.SelectionFont.Size)
        Assert.True(rtb.SelectionFont.Bold)
        rtb.Select(1, 1)
        Assert.Equal(before, rtb.SelectionFont)
    End Sub

    <Fact>
    Sub ColorAndAlignmentChangeTheSelection()
        Dim rtb = NewDocument("red" & vbLf & "right")
        rtb.Select(0, 3)
        Answering(AddressOf main.colorButton.PerformClick, Pick(Color.Red))
        Assert.Equal(Color.Red, rtb.SelectionColor)

        ' Position 5 is on the second line, since red and the line feed take 0 to 3. Alignment
        ' applies to that line alone, so the first line stays Left.
        rtb.Select(5, 0)
        main.alignRightButton.PerformClick()
        Assert.Equal(HorizontalAlignment.Right, rtb.SelectionAlignment)
        main.alignCenterButton.PerformClick()
        Assert.Equal(HorizontalAlignment.Center, rtb.SelectionAlignment)
        rtb.Select(0, 0)
        Assert.Equal(HorizontalAlignment.Left, rtb.SelectionAlignment)
        ' Position 4 is the r of right, outside the coloured range 0 to 2.
        rtb.Select(4, 1)
        Assert.NotEqual(Color.Red, rtb.SelectionColor)
    End Sub

    <Fact>
    Sub BulletsAndNumbering()
        Dim rtb = NewDocument("item")
        main.bulletButton.PerformClick()
        ' The bullet prefix, three spaces and the bullet character, is inserted at the line's
        ' start.
        Assert.Equal("   • item", rtb.Text)

        main.numberButton.PerformClick()
        ' Numbering also inserts at the line's start, so 1. lands before the bullet.
        Assert.Equal("1.    • item", rtb.Text)
        rtb.Select(rtb.TextLength, 0)
        ' Raising OnKeyDown runs the form's key handling; Enter becomes a line feed and the next
        ' number, 2.
        Raise(rtb, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal("1.    • item" & vbLf & "2. ", rtb.Text)
    End Sub

    <Fact>
    Sub InsertColumnsTableAndImage()
        Dim rtb = NewDocument("")
        Answering(AddressOf Item(main.insertDropDown, "Columns").PerformClick, Type("4"))
        ' The InputBox answer 4 gives four tab-separated headers, while a non-number falls back to
        ' three.
        Assert.StartsWith("Col 1" & vbTab & "Col 2" & vbTab & "Col 3" & vbTab & "Col 4" & vbCr, rtb.Text)
        rtb.Text = ""
        Answering(AddressOf Item(main.insertDropDown, "Columns").PerformClick, Type("none"))
        Assert.StartsWith("Col 1" & vbTab & "Col 2" & vbTab & "Col 3" & vbCr, rtb.Text)

        rtb.Text = ""
        ' The answers 2 and 3 come back as three lines starting with Cell.
        Answering(AddressOf Item(main.insertDropDown, "Table").PerformClick, Type("2"), Type("3"))
        ' Mono's RichTextBox keeps a table as one line a row.
        Assert.Equal(3, rtb.Lines.Count(Function(l) l.StartsWith("Cell")))

        Dim png = Path.Combine(Folder, "p.png")
        Using b As New Bitmap(3, 2)
            b.Save(png)
        End Using
        ' Text goes on the clipboard first, so finding an image there afterwards shows the insert
        ' placed it.
        Clipboard.SetText("text")
        Answering(AddressOf Item(main.insertDropDown, "Image").PerformClick, Pick("p.png"))
        ' Mono's RichTextBox shows no pictures: the image is seen on its way, in the clipboard.
        Assert.True(Clipboard.ContainsImage())

        File.WriteAllText(Path.Combine(Folder, "q.png"), "no image")
        Answering(AddressOf Item(main.insertDropDown, "Image").PerformClick, Pick("q.png"), Click("OK"))
        Assert.StartsWith("Error inserting image: ", Seen.Last())
    End Sub

    <Fact>
    Sub EncryptionNeedsPremiumAndRoundTrips()
        Dim rtb = NewDocument("secret")
        Answering(AddressOf Item(main.toolsDropDown, "Encrypt").PerformClick, Click("OK"))
        Answering(AddressOf Item(main.toolsDropDown, "Decrypt").PerformClick, Click("OK"))
        ' Skip(1) leaves out the startup box; Encrypt and Decrypt each refuse with a premium
        ' message and leave the text alone.
        Assert.Equal(2, Seen.Skip(1).Count(Function(s) s.StartsWith("🔒 Premium Feature")))
        Assert.Equal("secret", rtb.Text)

        Assert.Equal("secret", Encryption.Decrypt(Encryption.Encrypt("secret")))
        Dim result As String = Nothing
        Answering(Sub() result = Encryption.Decrypt("not base64!"), Click("OK"))
        Assert.Equal("", result)
        Assert.Equal("Decryption failed: Input is not valid Base64.", Seen.Last())
        ' Sixteen bytes are one AES block of valid Base64, so this case gets past decoding and
        ' fails in decryption instead.
        Answering(Sub() result = Encryption.Decrypt(Convert.ToBase64String(New Byte(15) {})), Click("OK"))
        Assert.Equal("", result)
        Assert.Equal("Decryption failed: Invalid key or corrupted data.", Seen.Last())
    End Sub

    <Fact>
    Sub PrintShowsPremiumMessageThenPreviewWithoutPrinting()
        NewDocument("page")
        Dim printEnabled As Boolean = True
        Dim preview As Form = Nothing
        ' Mono's "No printers are installed." box, raised by the preview's first paint, and the preview
        ' come in either order: each is answered by what it is, and the preview is closed after both.
        Dim reply As Action(Of Form) = Sub(dialog)
                                           If TypeOf dialog Is PrintPreviewDialog Then
                                               preview = dialog
                                               ' The first button of the preview's toolbar is the
                                               ' print button, which is expected disabled.
                                               printEnabled = Controls(Of ToolBar)(dialog).Single().Buttons(0).Enabled
                                           Else
                                               Click("OK")(dialog)
                                           End If
                                           ' The four answered dialogs are the startup box, the
                                           ' premium box, the preview and the no-printers box;
                                           ' only then is the preview closed, ending its modal
                                           ' loop.
                                           If Seen.Count = 4 Then preview.Close()
                                       End Sub
        Answering(AddressOf Item(main.fileDropDown, "Print").PerformClick, Click("OK"), reply, reply)
        Assert.Equal("🔒 Printing is a premium feature.", Seen(1))
        Assert.False(printEnabled)
    End Sub

    <Fact>
    Sub MarginSlidersSnapShowTheirValueAndMoveTheRulerMarks()
        NewDocument("text")
        main.leftMarginTrackBar.Value = 53
        ' Setting Value raises no Scroll, so the protected OnScroll is called as a drag would.
        Raise(main.leftMarginTrackBar, "OnScroll", EventArgs.Empty)
        main.rightMarginTrackBar.Value = 102
        Raise(main.rightMarginTrackBar, "OnScroll", EventArgs.Empty)
        ' 53 snaps up to 55, and 102 down to 100.
        Assert.Equal(55, main.leftMarginTrackBar.Value)
        Assert.Equal("55", main.leftMarginLabel.Text)
        Assert.Equal("100", main.rightMarginLabel.Text)

        Using ruler As New Bitmap(main.rulerPanel.Width, main.rulerPanel.Height)
            main.rulerPanel.DrawToBitmap(ruler, New Rectangle(Point.Empty, ruler.Size))
            ' Marks sit near the bottom edge: the left margin's red mark at x 55, and the right
            ' margin's blue one 100 pixels from the right end.
            Assert.Equal(Color.Red.ToArgb(), ruler.GetPixel(55, ruler.Height - 2).ToArgb())
            Assert.Equal(Color.Blue.ToArgb(), ruler.GetPixel(ruler.Width - 100, ruler.Height - 2).ToArgb())
        End Using
    End Sub

    <Fact>
    Sub TabCloseBoxAsksFirstWhenTheTabHoldsText()
        NewDocument("")
        NewDocument("text")
        Dim box = main.tabControl.GetTabRect(1)
        ' The point is 10 pixels in from the tab's right edge and 8 down, where the close box
        ' lies.
        Dim closeBox = New MouseEventArgs(MouseButtons.Left, 1, box.Right - 10, box.Top + 8, 0)
        Answering(Sub() Raise(main.tabControl, "OnMouseDown", closeBox), Click("No"))
        Assert.Equal(2, main.tabControl.TabCount)
        Answering(Sub() Raise(main.tabControl, "OnMouseDown", closeBox), Click("Yes"))
        Assert.Equal(1, main.tabControl.TabCount)
        box = main.tabControl.GetTabRect(0)
        Answering(Sub() Raise(main.tabControl, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, box.Right - 10, box.Top + 8, 0)))
        Assert.Equal(0, main.tabControl.TabCount)
        ' Three: the startup box and the two confirmations; the empty tab closed without asking.
        Assert.Equal(3, Seen.Count)
    End Sub

    <Fact>
    Sub ClosingAsksAboutUnsavedTextAndTheSessionComesBack()
        NewDocument("first" & vbLf & "text")
        SaveAs("a.txt")
        NewDocument("second")
        Answering(AddressOf main.Close, Click("No"))
        Assert.True(main.Visible)
        Answering(AddressOf main.Close, Click("Yes"))
        Assert.True(main.IsDisposed)

        ' A new window restores both tabs from the session file, including the unsaved second
        ' document. TrimEnd drops trailing line breaks the editor may add.
        Dim restored = OpenMain().tabControl.TabPages.Cast(Of TabPage)()
        Assert.Equal({"a.txt", "New Document"}, restored.Select(Function(t) t.Text))
        Assert.Equal({"first" & vbLf & "text", "second"}, restored.Select(Function(t) t.Controls(0).Text.TrimEnd()))
    End Sub

    <Fact>
    Sub AboutShowsVersionAuthorLicenceAndMachine()
        Dim labels As String = Nothing
        Answering(AddressOf main.aboutButton.PerformClick,
                  Sub(about)
                      labels = String.Join("|", Controls(Of Label)(about).Select(Function(l) l.Text))
                      ' Closed with its X button, and the last assertion checks the box isn't left
                      ' open.
                      Click("X")(about)
                  End Sub)
        Assert.Contains("Version 4.0.0", labels)
        Assert.Contains("Developed by Dravoto Systems", labels)
        ' A trial isn't a full licence, so the box reports the program as not activated.
        Assert.Contains("(Not Activated)", labels)
        Assert.Contains("Machine: " & Environment.MachineName & vbCrLf & "User: " & Environment.UserName, labels)
        Assert.False(Application.OpenForms.OfType(Of AboutForm)().Any())
    End Sub

    <Fact>
    Sub LicenseManagerShowsTheLicenceWindowAgain()
        ' Only the startup box has been answered so far, and after it the licence window is
        ' hidden.
        Assert.StartsWith("🔥 Trial Active - Expires: ", Seen.Single())
        Dim licence = Global.RenteNor.My.MyProject.Forms.LicenseForm
        Assert.False(licence.Visible)
        Item(main.toolsDropDown, "License Manager").PerformClick()
        Assert.True(licence.Visible)
        Assert.Equal("Trial active", licence.lblStatus.Text)
    End Sub

End Class

''' <summary>
''' Starts from a trial that expired a minute ago, so startup shows the expiry warning. Save As then
''' stops at one message box, before any file dialog, and writes no .rtf file.
''' </summary>
Public Class ExpiredTrialTests
    Inherits UiTest

    <Fact>
    Sub ExpiredTrialIsToldAndSavingIsRefused()
        Dim main = StartMain(-1)
        Assert.Equal("⚠️ Trial Expired - Please Activate", Seen.Single())
        main.newButton.PerformClick()
        Answering(AddressOf main.saveAsButton.PerformClick, Click("OK"))
        Assert.Equal("Your trial has expired. Saving is disabled.", Seen.Last())
        Assert.Empty(Directory.GetFiles(Folder, "*.rtf"))
    End Sub

End Class
