' Main window of a tabbed rich-text editor: it builds the toolbar, menus and shared context menu,
' and keeps a dirty flag and a file path for each tab page. Edits and formatting act on the editor
' GetEditor returns, and saving, printing and premium actions read the ModuleLicense status before
' they run. The left and right sliders feed currentLeftMargin and currentRightMargin, which become
' paragraph indents and are drawn as markers on the rulers. At load the session file restores tabs
' as RTF, and it is rewritten at close once the user confirms any unsaved work. Printing renders
' page by page through EM_FORMATRANGE, with printCharIndex carrying the position from one page to
' the next.
Imports System.Drawing.Printing
Imports System.Net.Http
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices

Public Class MainForm

    ''' <summary>
    ''' Created in MainForm_Load. Until then it is Nothing, and GetEditor returns Nothing, so every
    ''' handler that checks for an editor does nothing.
    ''' </summary>
    Private editorManager As EditorManager
    ''' <summary>
    ''' Reused for every print preview. printButton_Click removes PrintPage before adding it, so
    ''' repeated clicks leave a single subscription.
    ''' </summary>
    Private printDoc As PrintDocument = New PrintDocument()
    ''' <summary>
    ''' Dirty flag per tab page. A tab with no entry counts as clean in both the close-tab check and
    ''' the exit check. Edits and formatting set it True; a successful SaveToFile, a new document or
    ''' an open sets it False.
    ''' </summary>
    Private unsavedTabs As New Dictionary(Of TabPage, Boolean)
    ''' <summary>
    ''' Character index where the next printed page starts, shared by PrintPage, SaveAsPDF and
    ''' PrintRichTextWithMargins. Each print run resets it to 0 before the first page.
    ''' </summary>
    Private printCharIndex As Integer = 0
    ''' <summary>
    ''' Paragraph indents in pixels, written to editors as SelectionIndent and SelectionRightIndent.
    ''' They start at 50, SetupMarginSliders copies them into the sliders, and MarginChanged copies
    ''' the sliders back after a drag.
    ''' </summary>
    Private currentLeftMargin As Integer = 50
    Private currentRightMargin As Integer = 50
    ''' <summary>
    ''' Keeps OnFormClosing from running its prompt and session save twice. It is reset to False
    ''' when the user cancels the exit.
    ''' </summary>
    Private isAppClosing As Boolean = False
    ''' <summary>
    ''' One menu built by InitializeContextMenu and assigned to each editor by InitializeEditor. Its
    ''' items act on the editor GetEditor returns at the moment of the click.
    ''' </summary>
    Private editorContextMenu As ContextMenuStrip

    ''' <summary>
    ''' Character span handed to EM_FORMATRANGE. PrintPage sets cpMax to TextLength, so rendering
    ''' always runs to the end of the text.
    ''' </summary>
    Private Structure CHARRANGE
        Public cpMin As Integer
        Public cpMax As Integer
    End Structure

    ''' <summary>
    ''' Interop mirror of the native structure. VB structures are laid out sequentially, so the
    ''' field order and the IntPtr/Integer types must match the native layout; reordering the fields
    ''' corrupts the message.
    ''' </summary>
    Private Structure FORMATRANGE
        Public hdc As IntPtr
        Public hdcTarget As IntPtr
        Public rc As RECT
        Public rcPage As RECT
        Public chrg As CHARRANGE
    End Structure

    ''' <summary>
    ''' Holds coordinates in twips, as EM_FORMATRANGE expects. The print routines convert page units
    ''' to twips before they fill it.
    ''' </summary>
    Private Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ''' <summary>
    ''' Overload that takes FORMATRANGE ByRef, so the structure is marshalled as a pointer in
    ''' lParam. For EM_FORMATRANGE the return value is the index of the first character that did not
    ''' fit.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function SendMessage(hWnd As IntPtr, msg As Integer, wParam As IntPtr, ByRef lParam As FORMATRANGE) As Integer
    End Function
    Private Const WM_USER As Integer = &H400
    ''' <summary>
    ''' wParam 1 makes the control draw to the device. wParam 0 only measures, or, with an empty
    ''' structure, frees the format data the control cached.
    ''' </summary>
    Private Const EM_FORMATRANGE As Integer = WM_USER + 57
    ''' <summary>
    ''' Builds the shared editor menu once. It must run before any InitializeEditor call, because
    ''' that call assigns editorContextMenu and would otherwise assign Nothing.
    ''' </summary>
    Private Sub InitializeContextMenu()
        editorContextMenu = New ContextMenuStrip()

        ' Undo and Redo reuse the toolbar handlers, which ignore their arguments, so passing
        ' Nothing is enough.
        Dim undoItem As New ToolStripMenuItem("Undo") : AddHandler undoItem.Click, Sub() undoButton_Click(Nothing, Nothing)
        Dim redoItem As New ToolStripMenuItem("Redo") : AddHandler redoItem.Click, Sub() redoButton_Click(Nothing, Nothing)
        Dim sep1 As New ToolStripSeparator()
        Dim cutItem As New ToolStripMenuItem("Cut")
        AddHandler cutItem.Click, Sub()
                                      Dim rtb = GetEditor()
                                      ' Cut and Copy run only when something is selected, so an
                                      ' empty selection leaves the clipboard untouched.
                                      If rtb IsNot Nothing AndAlso rtb.SelectionLength > 0 Then rtb.Cut()
                                  End Sub
        Dim copyItem As New ToolStripMenuItem("Copy")
        AddHandler copyItem.Click, Sub()
                                       Dim rtb = GetEditor()
                                       If rtb IsNot Nothing AndAlso rtb.SelectionLength > 0 Then rtb.Copy()
                                   End Sub
        Dim pasteItem As New ToolStripMenuItem("Paste")
        AddHandler pasteItem.Click, Sub()
                                        Dim rtb = GetEditor()
                                        ' Paste runs only when the clipboard holds text, so an
                                        ' image on the clipboard is not pasted through this item.
                                        ' insertImageButton_Click calls Paste directly instead.
                                        If rtb IsNot Nothing AndAlso Clipboard.ContainsText() Then rtb.Paste()
                                    End Sub
        Dim sep2 As New ToolStripSeparator()
        Dim selectAllItem As New ToolStripMenuItem("Select All")
        AddHandler selectAllItem.Click, Sub()
                                            Dim rtb = GetEditor()
                                            If rtb IsNot Nothing Then rtb.SelectAll()
                                        End Sub

        ' The order of this array is the order shown in the menu. The separators group undo/redo,
        ' the clipboard actions and select-all.
        editorContextMenu.Items.AddRange({undoItem, redoItem, sep1, cutItem, copyItem, pasteItem, sep2, selectAllItem})
    End Sub

    ''' <summary>
    ''' Per-user file in the roaming application data folder. Field initializers run before the
    ''' constructor body, so the path is already set when MainForm_Load reads it.
    ''' </summary>
    Private sessionFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "dravoto_session.txt")

    Public Sub New()
        InitializeComponent()
    End Sub

    Public IsTrialMode As Boolean = False

    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Set application icon
        Dim appIcon As Bitmap = My.Resources.icon
        ' The resource is a Bitmap, so it is turned into an icon handle before it becomes the
        ' window icon.
        Dim iconHandle As IntPtr = appIcon.GetHicon()
        Me.Icon = Icon.FromHandle(iconHandle)
        ' Force license status refresh
        ModuleLicense.RefreshLicenseStatus()

        ' Handle license status and prompt user if needed
        Select Case ModuleLicense.CurrentStatus
            ' The status was refreshed just above, so these prompts reflect the current license.
            ' Trial, expired and missing licenses each show a message and then open LicenseForm
            ' without blocking, so loading continues behind it. A full license shows nothing.
            Case ModuleLicense.LicenseStatus.TrialActive
                MessageBox.Show("🔥 Trial Active - Expires: " & ModuleLicense.CurrentLicense.Expiry.ToString("G"), "License Status", MessageBoxButtons.OK, MessageBoxIcon.Information)
                LicenseForm.Show()
            Case ModuleLicense.LicenseStatus.TrialExpired
                MessageBox.Show("⚠️ Trial Expired - Please Activate", "License Status", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                LicenseForm.Show()
            Case ModuleLicense.LicenseStatus.FullLicense
            Case ModuleLicense.LicenseStatus.None
                MessageBox.Show("❌ No License - Start Trial or Activate", "License Status", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                LicenseForm.Show()
        End Select
        ' This must come before LoadSession below, because each restored editor receives
        ' editorContextMenu.
        InitializeContextMenu()

        SetupDropDownMenus()
        ' Scroll and ValueChanged both go to MarginTrackBar_Changed, which snaps the value.
        ' SetupMarginSliders also attaches MarginChanged to the left and right Scroll events.
        ' Handlers run in the order they were attached, so snapping happens before the margin is
        ' applied. Because these are attached before SetupMarginSliders assigns the starting
        ' values, those assignments already update the labels.
        AddHandler leftMarginTrackBar.Scroll, AddressOf MarginTrackBar_Changed
        AddHandler rightMarginTrackBar.Scroll, AddressOf MarginTrackBar_Changed
        AddHandler topMarginTrackBar.Scroll, AddressOf MarginTrackBar_Changed
        AddHandler bottomMarginTrackBar.Scroll, AddressOf MarginTrackBar_Changed
        AddHandler leftMarginTrackBar.ValueChanged, AddressOf MarginTrackBar_Changed
        AddHandler rightMarginTrackBar.ValueChanged, AddressOf MarginTrackBar_Changed
        AddHandler topMarginTrackBar.ValueChanged, AddressOf MarginTrackBar_Changed
        AddHandler bottomMarginTrackBar.ValueChanged, AddressOf MarginTrackBar_Changed

        Try
            ' EditorManager must exist before anything below calls GetEditor or CreateDocument.
            ' That includes the SelectedIndex assignments, which raise the font handlers.
            editorManager = New EditorManager(tabControl)

            fontCombo.Items.Clear()
            ' Lists every installed font family by name. Selecting index 0 raises
            ' SelectedIndexChanged, which applies that family to the active editor if there is
            ' one.
            For Each ff As FontFamily In FontFamily.Families
                fontCombo.Items.Add(ff.Name)
            Next
            If fontCombo.Items.Count > 0 Then fontCombo.SelectedIndex = 0

            fontSizeCombo.Items.Clear()
            ' Sizes 8, 10, … 72, which is 33 items. Index 2 is 12.
            For i = 8 To 72 Step 2
                fontSizeCombo.Items.Add(i)
            Next
            fontSizeCombo.SelectedIndex = 2

            styleCombo.Items.Clear()
            ' These strings must match the Select Case labels in ApplyFont and
            ' ApplyFontStyleIndependent. An unmatched string makes ApplyFontStyleIndependent
            ' return without changing anything.
            styleCombo.Items.AddRange(New String() {"Regular", "Bold", "Italic", "Bold Italic"})
            styleCombo.SelectedIndex = 0

            ' The custom drawing paints the close "x". tabControl_MouseDown hit-tests the same
            ' 12×12 rectangle, so both methods must use the same geometry.
            AddHandler tabControl.DrawItem, AddressOf tabControl_DrawItem
            AddHandler tabControl.MouseDown, AddressOf tabControl_MouseDown

            ' SetupMarginSliders copies the starting margins into the sliders. ApplyMargins then
            ' indents the active editor, if any, to match.
            SetupMarginSliders()
            ApplyMargins()

            ' Both rulers paint from the current slider values. MarginChanged invalidates them
            ' after each change.
            AddHandler rulerPanel.Paint, AddressOf DrawTopRuler
            AddHandler rulerPanelBottom.Paint, AddressOf DrawBottomRuler

            ' allButtons and allLabels are paired by index, and each holds 19 entries. A button
            ' added without a label makes the loop index past the end of allLabels, and the Try
            ' reports a load error.
            Dim allButtons() As ToolStripButton = {newButton, openButton, saveButton, saveAsButton,
                                               undoButton, redoButton, colorButton,
                                               alignLeftButton, alignCenterButton, alignRightButton,
                                               bulletButton, numberButton, columnsButton,
                                               insertTableButton, insertImageButton, encryptButton, decryptButton,
                                               printButton, aboutButton}

            Dim allLabels() As String = {"New", "Open", "Save", "Save As",
                                     "Undo", "Redo", "Color",
                                     "Left", "Center", "Right",
                                     "•", "1.", "Cols",
                                     "Table", "Image", "Encrypt", "Decrypt", "Print", "About"}


            ' Each button shows only its label, white on a near-black background.
            For i As Integer = 0 To allButtons.Length - 1
                Dim b = allButtons(i)
                b.DisplayStyle = ToolStripItemDisplayStyle.Text
                b.Text = allLabels(i)
                b.ForeColor = Color.White
                b.BackColor = Color.FromArgb(28, 28, 28)
                b.Font = New Font("Segoe UI", 9, FontStyle.Regular)
            Next

            ' Load session
            LoadSession()

        Catch ex As Exception
            ' An exception anywhere in this block skips every step after it, so a failure early in
            ' setup also skips loading the session.
            MessageBox.Show("Load error: " & ex.Message)
        End Try
    End Sub
    Private Sub EnablePremiumFeatures(enabled As Boolean)
    End Sub
    ''' <summary>
    ''' Returns the first line of the session file; in the layout SaveSession writes, that line is
    ''' the tab count. A missing file gives an empty string, and an existing empty file makes
    ''' lines(0) throw.
    ''' </summary>
    Private Function LoadSavedWelcomeText() As String
        If File.Exists(sessionFile) Then
            Dim lines() As String = File.ReadAllLines(sessionFile)
            Return lines(0)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Draws a tick every 10 pixels from the top edge. Every 50 pixels the tick is 12 pixels tall
    ''' and labelled with its position divided by 10, e.g. "5" at x=50 and "10" at x=100. Labels sit
    ''' 2 pixels above the bottom edge.
    ''' </summary>
    Private Sub DrawBottomRuler(sender As Object, e As PaintEventArgs)
        Dim p = DirectCast(sender, Panel)
        Dim g = e.Graphics
        Dim rulerWidth = p.Width
        Dim rulerHeight = p.Height

        g.Clear(Color.LightGray)

        Dim [step] = 10
        For i = 0 To rulerWidth Step [step]

            Dim isMajor = (i Mod ([step] * 5)) = 0
            Dim tickHeight = If(isMajor, 12, 6)

            g.DrawLine(Pens.Black, i, 0, i, tickHeight)

            If isMajor Then
                ' \ is integer division, so x=150 gives the label "15".
                Dim tickLabel = (i \ [step]).ToString()
                Dim sz = g.MeasureString(tickLabel, Font)
                ' Centers the label on its tick, so the label at x=0 is half cut off at the left
                ' edge.
                Dim x = i - sz.Width / 2
                Dim y = rulerHeight - sz.Height - 2
                g.DrawString(tickLabel, Font, Brushes.Black, x, y)
            End If
        Next

        ' A red marker is drawn at the left margin value and a blue one at the ruler width minus
        ' the right margin. Each is 6 pixels wide and fills the lower half of the ruler. Example:
        ' a width of 800 and a right margin of 50 put the blue marker over x 747..753.
        Dim leftPos = leftMarginTrackBar.Value
        Dim rightPos = rulerWidth - rightMarginTrackBar.Value

        g.FillRectangle(Brushes.Red, leftPos - 3, rulerHeight \ 2, 6, rulerHeight \ 2)
        g.FillRectangle(Brushes.Blue, rightPos - 3, rulerHeight \ 2, 6, rulerHeight \ 2)
    End Sub
    ''' <summary>
    ''' Draws the same ticks and margin markers as the bottom ruler, but each label hangs just below
    ''' its 12-pixel major tick.
    ''' </summary>
    Private Sub DrawTopRuler(sender As Object, e As PaintEventArgs)
        Dim g = e.Graphics
        ' The size comes from rulerPanel itself, not from sender.
        Dim rulerWidth = rulerPanel.Width
        Dim rulerHeight = rulerPanel.Height

        g.Clear(Color.LightGray)

        Dim [step] = 10

        For i = 0 To rulerWidth Step [step]
            Dim isMajor = (i Mod ([step] * 5)) = 0
            Dim tickHeight = If(isMajor, 12, 6)
            g.DrawLine(Pens.Black, i, 0, i, tickHeight)

            If isMajor Then
                Dim tickLabel = (i \ [step]).ToString()
                Dim sz = g.MeasureString(tickLabel, Font)
                Dim x = i - sz.Width / 2
                Dim y = CSng(tickHeight)
                g.DrawString(tickLabel, Font, Brushes.Black, x, y)
            End If
        Next

        Dim leftPos = leftMarginTrackBar.Value
        g.FillRectangle(Brushes.Red, leftPos - 3, rulerHeight \ 2, 6, rulerHeight \ 2)

        Dim rightPos = rulerWidth - rightMarginTrackBar.Value
        g.FillRectangle(Brushes.Blue, rightPos - 3, rulerHeight \ 2, 6, rulerHeight \ 2)
    End Sub
    ''' <summary>
    ''' Ruler variant that puts every label on a fixed row 18 pixels above the bottom edge, never
    ''' closer than 2 pixels to the top. For a 30-pixel ruler that row is y=12.
    ''' </summary>
    Private Sub DrawRuler(sender As Object, e As PaintEventArgs)
        Dim g = e.Graphics
        Dim rulerWidth = rulerPanel.Width
        Dim rulerHeight = rulerPanel.Height

        g.Clear(Color.LightGray)

        Dim [step] = 10
        Dim textY = Math.Max(rulerHeight - 18, 2)

        For i = 0 To rulerWidth Step [step]
            Dim isMajor = (i Mod ([step] * 5)) = 0
            Dim tickHeight = If(isMajor, 12, 6)

            g.DrawLine(Pens.Black, i, 0, i, tickHeight)

            If isMajor Then
                Dim tickLabel = (i \ [step]).ToString()
                Dim sz = g.MeasureString(tickLabel, Font)
                Dim x = i - sz.Width / 2
                Dim y = CSng(textY)

                ' The yellow box behind each label keeps tick lines under it from crossing the
                ' digits.
                g.FillRectangle(Brushes.Yellow, x, y, sz.Width, sz.Height)
                g.DrawString(tickLabel, Font, Brushes.Black, x, y)
            End If
        Next

        Dim leftPos = leftMarginTrackBar.Value
        Dim rightPos = rulerWidth - rightMarginTrackBar.Value

        g.FillRectangle(Brushes.Red, leftPos - 3, rulerHeight \ 2, 6, rulerHeight \ 2)
        g.FillRectangle(Brushes.Blue, rightPos - 3, rulerHeight \ 2, 6, rulerHeight \ 2)
    End Sub
    ''' <summary>
    ''' Keeps left plus right at or below the ruler width minus 40 by shrinking whichever slider
    ''' moved; the other slider is treated as fixed. Example: a 400-pixel ruler gives a limit of
    ''' 360, so with right at 200, dragging left to 200 sets left to 160. It then copies both
    ''' sliders into the margin fields, reapplies them and repaints both rulers.
    ''' </summary>
    Private Sub MarginChanged(sender As Object, e As EventArgs)
        Dim maxMargin = rulerPanel.Width - 40

        If leftMarginTrackBar.Value + rightMarginTrackBar.Value > maxMargin Then
            If sender Is leftMarginTrackBar Then
                ' Math.Max stops the value from going below zero when the other slider alone
                ' exceeds the limit.
                leftMarginTrackBar.Value = Math.Max(0, maxMargin - rightMarginTrackBar.Value)
            Else
                rightMarginTrackBar.Value = Math.Max(0, maxMargin - leftMarginTrackBar.Value)
            End If
        End If

        ' ApplyMargins, ApplyMarginsSafe and rtb_UpdateMarginOnTyping read these fields, so slider
        ' moves reach the editors only through this copy.
        currentLeftMargin = leftMarginTrackBar.Value
        currentRightMargin = rightMarginTrackBar.Value

        ApplyMargins()

        rulerPanel.Invalidate()
        rulerPanelBottom.Invalidate()
    End Sub
    Private Sub MarginSliderChanged(sender As Object, e As EventArgs)
        MarginChanged(sender, e)
    End Sub
    Private Sub AttachMarginHandler(rtb As RichTextBox)
        AddHandler rtb.TextChanged, AddressOf rtb_UpdateMarginOnTyping
    End Sub
    ''' <summary>
    ''' On each text change, reapplies the current margins to the paragraph at the caret. It then
    ''' puts the caret back where it was and collapses the selection to it.
    ''' </summary>
    Private Sub rtb_UpdateMarginOnTyping(sender As Object, e As EventArgs)
        Dim rtb = DirectCast(sender, RichTextBox)
        Dim oldStart As Integer = rtb.SelectionStart

        rtb.SuspendLayout()
        rtb.SelectionIndent = currentLeftMargin
        rtb.SelectionRightIndent = currentRightMargin
        rtb.SelectionStart = oldStart
        rtb.SelectionLength = 0
        rtb.ResumeLayout()
    End Sub
    ''' <summary>
    ''' Applies the margin fields to the paragraphs covered by the active editor's selection, then
    ''' restores that selection with Select. With nothing selected, only the caret's paragraph
    ''' changes.
    ''' </summary>
    Private Sub ApplyMargins()
        Dim rtb = GetEditor()
        If rtb Is Nothing Then Return

        Dim start = rtb.SelectionStart
        Dim selLen = rtb.SelectionLength

        rtb.SuspendLayout()
        rtb.SelectionIndent = currentLeftMargin
        rtb.SelectionRightIndent = currentRightMargin
        rtb.Select(start, selLen)
        rtb.ResumeLayout()
    End Sub
    ''' <summary>
    ''' The left and right sliders run from 0 to 200 pixels. Assigning a Value outside that range
    ''' throws, so the starting margin fields must stay within it. The default 50 is already a
    ''' multiple of 5, so the snap handler leaves it as is.
    ''' </summary>
    Private Sub SetupMarginSliders()
        leftMarginTrackBar.Minimum = 0
        leftMarginTrackBar.Maximum = 200
        rightMarginTrackBar.Minimum = 0
        rightMarginTrackBar.Maximum = 200
        leftMarginTrackBar.Value = currentLeftMargin
        rightMarginTrackBar.Value = currentRightMargin

        ' MarginChanged listens only to Scroll, so setting Value in code does not reapply margins.
        ' On a drag it runs after MarginTrackBar_Changed and reads the already snapped value.
        AddHandler leftMarginTrackBar.Scroll, AddressOf MarginChanged
        AddHandler rightMarginTrackBar.Scroll, AddressOf MarginChanged
    End Sub
    ''' <summary>
    ''' Rounds the slider to the nearest multiple of 5 and shows the result in the matching label.
    ''' Example: 37 becomes 35 and 38 becomes 40. An integer divided by 5 never ends in .5, so
    ''' Math.Round's midpoint rule never comes into play. Writing Value raises ValueChanged again,
    ''' but that second pass finds a multiple of 5, writes the same value and raises nothing more.
    ''' </summary>
    Private Sub MarginTrackBar_Changed(sender As Object, e As EventArgs)
        Dim snap As Integer = 5

        Dim bar = DirectCast(sender, TrackBar)
        Dim newValue = CInt(Math.Round(bar.Value / snap) * snap)

        ' The clamp matters when a bound is not a multiple of 5. For example, with Maximum 198 a
        ' value of 198 rounds to 200 and is held at 198.
        bar.Value = Math.Max(bar.Minimum, Math.Min(bar.Maximum, newValue))

        If bar Is leftMarginTrackBar Then
            leftMarginLabel.Text = bar.Value.ToString()
        ElseIf bar Is rightMarginTrackBar Then
            rightMarginLabel.Text = bar.Value.ToString()
        ElseIf bar Is topMarginTrackBar Then
            topMarginLabel.Text = bar.Value.ToString()
        ElseIf bar Is bottomMarginTrackBar Then
            bottomMarginLabel.Text = bar.Value.ToString()
        End If
    End Sub
    ''' <summary>
    ''' Paints each tab header: dark gray when selected, gray otherwise, with a white title and an
    ''' "x" at the top right. The "x" rectangle must match the one tabControl_MouseDown tests.
    ''' </summary>
    Private Sub tabControl_DrawItem(sender As Object, e As DrawItemEventArgs)
        Dim tab = tabControl.TabPages(e.Index)
        Dim tabRect = tabControl.GetTabRect(e.Index)

        e.Graphics.FillRectangle(If(e.State.HasFlag(DrawItemState.Selected), Brushes.DarkGray, Brushes.Gray), tabRect)

        TextRenderer.DrawText(e.Graphics, tab.Text, Font, tabRect, Color.White)

        Dim closeRect = New Rectangle(tabRect.Right - 15, tabRect.Top + 4, 12, 12)
        e.Graphics.DrawString("x", Font, Brushes.White, closeRect.Location)
    End Sub
    ''' <summary>
    ''' Finds the tab whose close box contains the click. It asks for confirmation if that tab is
    ''' flagged dirty or has any non-blank text, then closes it through editorManager and drops its
    ''' flag and path. Only the first hit is handled.
    ''' </summary>
    Private Sub tabControl_MouseDown(sender As Object, e As MouseEventArgs)
        For i As Integer = 0 To tabControl.TabCount - 1
            Dim tabRect = tabControl.GetTabRect(i)
            Dim closeRect = New Rectangle(tabRect.Right - 15, tabRect.Top + 4, 12, 12)
            If closeRect.Contains(e.Location) Then
                Dim tab = tabControl.TabPages(i)

                ' Check content of the tab's RichTextBox
                Dim rtb As RichTextBox = TryCast(tab.Controls(0), RichTextBox)
                ' Because of this, a saved and unchanged document still asks before closing, as
                ' long as its text is not blank. A tab whose first control is not a RichTextBox
                ' counts as empty.
                Dim hasContent As Boolean = False
                If rtb IsNot Nothing Then
                    hasContent = Not String.IsNullOrWhiteSpace(rtb.Text)
                End If

                ' A tab with no entry in unsavedTabs counts as not dirty.
                Dim hasChanges As Boolean = If(unsavedTabs.ContainsKey(tab), unsavedTabs(tab), False) OrElse hasContent

                If hasChanges Then
                    Dim result = MessageBox.Show("This tab has content or unsaved changes. Close anyway?", "Confirm Close", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                    If result = DialogResult.No Then Return
                End If

                ' The tab is closed through editorManager before its dictionary entries go. Remove
                ' on a key that is not present just returns False.
                editorManager.CloseDocument(tab)
                unsavedTabs.Remove(tab)
                tabFilePaths.Remove(tab)
                ' The scan stops here because tab indexes shift once a tab is removed.
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns Nothing until MainForm_Load has created editorManager, so handlers fired earlier see
    ''' no editor.
    ''' </summary>
    Private Function GetEditor() As RichTextBox
        If editorManager Is Nothing Then
            Return Nothing
        End If
        Return editorManager.GetEditor()
    End Function
    ''' <summary>
    ''' Creates a tab, clears its text and wires it up, then marks the selected tab clean. The text
    ''' is cleared before InitializeEditor adds its dirty-marking handler, so clearing does not flag
    ''' the tab. Numbering.Reset is called after every new document.
    ''' </summary>
    Private Sub newButton_Click(sender As Object, e As EventArgs) Handles newButton.Click
        Dim newEditor = editorManager.CreateDocument("New Document")
        newEditor.Text = ""
        InitializeEditor(newEditor)
        unsavedTabs(tabControl.SelectedTab) = False
        Numbering.Reset()
    End Sub
    ''' <summary>
    ''' Reads .rtf as rich text and .txt as plain text into a new tab named after the file; the
    ''' extension check ignores case. Any other extension throws. On any read error the selected
    ''' tab, which is the one just created, is closed and the message shown. On success the tab gets
    ''' its path and a clean flag.
    ''' </summary>
    Private Sub openButton_Click(sender As Object, e As EventArgs) Handles openButton.Click
        Using ofd As New OpenFileDialog()
            If ModuleLicense.CurrentStatus <> ModuleLicense.LicenseStatus.FullLicense Then
                ofd.Filter = "Rich Text|*.rtf|Text|*.txt"
            Else
                ofd.Filter = "Rich Text|*.rtf|Text|*.txt"
            End If
            If ofd.ShowDialog() = DialogResult.OK Then
                Dim rtb = editorManager.CreateDocument(Path.GetFileName(ofd.FileName))
                ' A file that can't be read closes the tab made for it.
                Try
                    Select Case Path.GetExtension(ofd.FileName).ToLower()
                        Case ".rtf"
                            rtb.LoadFile(ofd.FileName, RichTextBoxStreamType.RichText)
                        Case ".txt"
                            rtb.Text = File.ReadAllText(ofd.FileName)
                        Case Else
                            Throw New NotSupportedException("Unsupported format.")
                    End Select
                Catch ex As Exception
                    editorManager.CloseDocument(tabControl.SelectedTab)
                    ' Return skips editor setup, path and flag, since the tab no longer exists.
                    MessageBox.Show(ex.Message) : Return
                End Try
                ' InitializeEditor runs after the content is loaded, so loading does not pass
                ' through the dirty-marking TextChanged handler.
                InitializeEditor(rtb)
                tabFilePaths(tabControl.SelectedTab) = ofd.FileName
                unsavedTabs(tabControl.SelectedTab) = False
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Saving is blocked when the trial has expired. A tab with a recorded path is saved to that
    ''' path; otherwise the Save As flow runs, and it checks the license again.
    ''' </summary>
    Private Sub saveButton_Click(sender As Object, e As EventArgs) Handles saveButton.Click
        ModuleLicense.RefreshLicenseStatus()
        If ModuleLicense.CurrentStatus = ModuleLicense.LicenseStatus.TrialExpired Then
            MessageBox.Show("Your trial has expired. Saving is disabled.", "License Expired", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Dim rtb = GetEditor()
        If rtb Is Nothing Then Return

        Dim tab As TabPage = tabControl.SelectedTab
        Dim savedPath As String = Nothing
        ' TryGetValue leaves savedPath as Nothing when the tab has no entry, as with new or
        ' session-restored tabs.
        tabFilePaths.TryGetValue(tab, savedPath)
        If Not String.IsNullOrEmpty(savedPath) Then
            SaveToFile(savedPath, rtb)
        Else
            saveAsButton_Click(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Only a full license is offered PDF. The chosen path is recorded for the tab before
    ''' SaveToFile runs, so a later Save targets it even if this write fails.
    ''' </summary>
    Private Sub saveAsButton_Click(sender As Object, e As EventArgs) Handles saveAsButton.Click
        ModuleLicense.RefreshLicenseStatus()
        If ModuleLicense.CurrentStatus = ModuleLicense.LicenseStatus.TrialExpired Then
            MessageBox.Show("Your trial has expired. Saving is disabled.", "License Expired", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        Dim rtb = GetEditor()
        If rtb Is Nothing Then Return

        Using sfd As New SaveFileDialog()
            If ModuleLicense.CurrentStatus <> ModuleLicense.LicenseStatus.FullLicense Then
                sfd.Filter = "Rich Text|*.rtf|Text|*.txt"
            Else
                sfd.Filter = "Rich Text|*.rtf|Text|*.txt|PDF|*.pdf"
            End If
            If sfd.ShowDialog() = DialogResult.OK Then
                Dim tab As TabPage = tabControl.SelectedTab
                tabFilePaths(tab) = sfd.FileName
                SaveToFile(sfd.FileName, rtb)
            End If
        End Using
    End Sub
    Private tabFilePaths As New Dictionary(Of TabPage, String)

    ''' <summary>
    ''' Writes the file according to its extension: .rtf keeps formatting, .txt writes plain text,
    ''' and .pdf prints through the system PDF printer after offering an RTF backup. The license is
    ''' checked again here because both Save and Save As reach this method. Anything short of a full
    ''' license is limited to .txt and .rtf.
    ''' </summary>
    Private Sub SaveToFile(filePath As String, rtb As RichTextBox)
        ModuleLicense.RefreshLicenseStatus()
        If ModuleLicense.CurrentStatus = ModuleLicense.LicenseStatus.TrialExpired Then
            MessageBox.Show("Your trial has expired. Saving is disabled.", "License Expired", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ' Lowercased so ".RTF" and ".rtf" take the same branch.
        Dim ext As String = Path.GetExtension(filePath).ToLower()

        If ModuleLicense.CurrentStatus <> ModuleLicense.LicenseStatus.FullLicense Then
            If ext <> ".txt" AndAlso ext <> ".rtf" Then
                MessageBox.Show("🔒 Premium required for this format.") : Return
            End If
        End If

        ' A file that can't be written is reported and leaves the tab as it was.
        Try
            Select Case ext
                Case ".rtf"
                    rtb.SaveFile(filePath, RichTextBoxStreamType.RichText)
                Case ".txt"
                    File.WriteAllText(filePath, rtb.Text)
                Case ".pdf"
                    ' Warn user that PDF is not editable
                    Dim answer = MessageBox.Show(
                        "⚠️ PDF is not editable." & vbCrLf &
                        "Would you like to save an editable RTF backup?",
                        "LanvoRia Protection",
                        MessageBoxButtons.YesNo,
                        MessageBoxIcon.Warning)

                    If answer = DialogResult.Yes Then
                        ' Prompt to save backup RTF
                        Using sfd As New SaveFileDialog()
                            sfd.Filter = "Rich Text|*.rtf"
                            ' The suggested backup name is the PDF's base name plus "_backup.rtf",
                            ' so "report.pdf" suggests "report_backup.rtf". Cancelling this dialog
                            ' skips the backup, but the PDF is still written.
                            sfd.FileName = Path.GetFileNameWithoutExtension(filePath) & "_backup.rtf"
                            If sfd.ShowDialog() = DialogResult.OK Then
                                rtb.SaveFile(sfd.FileName, RichTextBoxStreamType.RichText)
                            End If
                        End Using
                    End If

                    ' Save PDF (non-editable)
                    If Not SaveAsPDF(filePath, rtb) Then Return
                Case Else
                    ' An unknown extension leaves the tab dirty and keeps its current title.
                    MessageBox.Show("Unsupported format.") : Return
            End Select
        Catch ex As Exception
            MessageBox.Show("Error saving file: " & ex.Message) : Return
        End Try

        ' Reached only when the file was written. Callers pass the active editor, so SelectedTab is
        ' its tab.
        Dim tab = tabControl.SelectedTab
        unsavedTabs(tab) = False
        tab.Text = Path.GetFileName(filePath)
    End Sub

    ''' <summary>
    ''' Encodes the text before inserting the &lt;br&gt; tags, so characters such as "&lt;" become
    ''' entities ("a&lt;b" turns into "a&amp;lt;b") while the added tags stay markup. Only plain
    ''' text is carried over; formatting is dropped.
    ''' </summary>
    Private Function ConvertToHtml(rtb As RichTextBox) As String
            ' Simple HTML export for editing in other apps
            Return "<html><body style='font-family:Segoe UI;'>" &
               System.Net.WebUtility.HtmlEncode(rtb.Text).Replace(vbCrLf, "<br>") &
               "</body></html>"
        End Function

        ''' <summary>
        ''' The lazy pattern removes each tag up to its first "&gt;", so "&lt;b&gt;x&lt;/b&gt;"
        ''' becomes "x". "." does not match a newline, so a tag split across lines stays in place.
        ''' </summary>
        Private Function StripHtml(input As String) As String
            ' Basic HTML tag removal
            Return System.Text.RegularExpressions.Regex.Replace(input, "<.*?>", String.Empty)
        End Function

        ''' <summary>
        ''' Prints the active text to the given path through the system PDF printer. Failures are
        ''' reported here and not rethrown; the result tells the caller whether the PDF was written.
        ''' </summary>
        Private Function SaveAsPDF(filePath As String, rtb As RichTextBox) As Boolean
            ' Reset so the PDF starts at the first character, whatever an earlier print left in
            ' the shared index.
            printCharIndex = 0

            Dim doc As New PrintDocument()

            RemoveHandler doc.PrintPage, AddressOf PrintPage
            ' PrintPage renders whatever editor GetEditor returns; the rtb argument is not passed
            ' on to it.
            AddHandler doc.PrintPage, AddressOf PrintPage

            ' Printing to file writes the output to PrintFileName. If this printer is not
            ' installed, Print throws, and the failure is reported below.
            doc.PrinterSettings.PrinterName = "Microsoft Print to PDF"
            doc.PrinterSettings.PrintToFile = True
            doc.PrinterSettings.PrintFileName = filePath

            Try
                doc.Print()
                Return True
            Catch ex As Exception
                MessageBox.Show("PDF export failed: " & ex.Message)
                Return False
            End Try
        End Function

    ''' <summary>
    ''' Undo acts only when the active editor reports something to undo; redo follows the same
    ''' pattern.
    ''' </summary>
    Private Sub undoButton_Click(sender As Object, e As EventArgs) Handles undoButton.Click
        Dim rtb = GetEditor()
        If rtb IsNot Nothing AndAlso rtb.CanUndo Then rtb.Undo()
    End Sub
    Private Sub redoButton_Click(sender As Object, e As EventArgs) Handles redoButton.Click
        Dim rtb = GetEditor()
        If rtb IsNot Nothing AndAlso rtb.CanRedo Then rtb.Redo()
    End Sub
    ''' <summary>
    ''' Wires up a new editor: the shared context menu, the key handler for numbering, a TextChanged
    ''' handler that flags the tab, and the current margins. The flag goes to whichever tab is
    ''' selected when the text changes, which need not be this editor's tab.
    ''' </summary>
    Private Sub InitializeEditor(rtb As RichTextBox)
        rtb.ContextMenuStrip = editorContextMenu

        AddHandler rtb.KeyDown, AddressOf rtbEditor_KeyDown
        AddHandler rtb.TextChanged, Sub(s, e2)
                                        Dim currentTab = tabControl.SelectedTab
                                        If currentTab IsNot Nothing Then
                                            unsavedTabs(currentTab) = True
                                        End If
                                    End Sub
        ApplyMarginsSafe(rtb)
    End Sub

    ''' <summary>
    ''' Applies the margin fields to the given editor's selection. The selection is set before and
    ''' after, so the caret ends where it began. Unlike ApplyMargins, it works on whatever editor is
    ''' passed in.
    ''' </summary>
    Private Sub ApplyMarginsSafe(rtb As RichTextBox)
        Dim start = rtb.SelectionStart
        Dim selLen = rtb.SelectionLength

        rtb.SuspendLayout()
        rtb.SelectionStart = start
        rtb.SelectionLength = selLen

        rtb.SelectionIndent = currentLeftMargin
        rtb.SelectionRightIndent = currentRightMargin

        rtb.SelectionStart = start
        rtb.SelectionLength = selLen
        rtb.ResumeLayout()
    End Sub
    ''' <summary>
    ''' Builds a single font from the three combos and applies it to the whole selection. For a
    ''' combo with nothing selected it keeps the selection's current value, and it starts from Segoe
    ''' UI 12 when SelectionFont is Nothing, which happens over mixed fonts. If the family cannot be
    ''' constructed, the same size and style are retried with Segoe UI.
    ''' </summary>
    Private Sub ApplyFont()
        Dim rtb = GetEditor()
        If rtb Is Nothing Then Return

        Dim currentFont = rtb.SelectionFont
        If currentFont Is Nothing Then
            currentFont = New Font("Segoe UI", 12, FontStyle.Regular)
        End If

        Dim newFamily = currentFont.FontFamily.Name
        Dim newSize = currentFont.Size
        Dim newStyle = currentFont.Style

        If fontCombo.SelectedItem IsNot Nothing Then newFamily = fontCombo.SelectedItem.ToString()
        ' The size items are Integers, so CSng converts the boxed value directly.
        If fontSizeCombo.SelectedItem IsNot Nothing Then newSize = CSng(fontSizeCombo.SelectedItem)

        If styleCombo.SelectedItem IsNot Nothing Then
            Select Case styleCombo.SelectedItem.ToString()
                Case "Regular"
                    newStyle = FontStyle.Regular
                Case "Bold"
                    newStyle = FontStyle.Bold
                Case "Italic"
                    newStyle = FontStyle.Italic
                Case "Bold Italic"
                    newStyle = FontStyle.Bold Or FontStyle.Italic
            End Select
        End If

        Try
            rtb.SelectionFont = New Font(newFamily, newSize, newStyle)
        Catch ex As Exception
            rtb.SelectionFont = New Font("Segoe UI", newSize, newStyle)
        End Try

        unsavedTabs(tabControl.SelectedTab) = True
    End Sub
    ''' <summary>
    ''' Each combo changes only its own property, so picking a new family keeps each character's
    ''' size and style.
    ''' </summary>
    Private Sub fontCombo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles fontCombo.SelectedIndexChanged
        ApplyFontFamilyIndependent()
    End Sub
    Private Sub fontSizeCombo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles fontSizeCombo.SelectedIndexChanged
        ApplyFontSizeIndependent()
    End Sub
    Private Sub styleCombo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles styleCombo.SelectedIndexChanged
        ApplyFontStyleIndependent()
    End Sub
    ''' <summary>
    ''' With no selection, only the font for the next typed text changes. With a selection, the text
    ''' is walked one character at a time, because SelectionFont is Nothing over mixed fonts.
    ''' Example: selecting "ab", where "a" is 10pt bold and "b" 14pt regular, gives both the new
    ''' family while each keeps its size and style. The original selection is restored afterwards.
    ''' </summary>
    Private Sub ApplyFontFamilyIndependent()
        Dim rtb = GetEditor()
        If rtb Is Nothing OrElse fontCombo.SelectedItem Is Nothing Then Return

        Dim family = fontCombo.SelectedItem.ToString()
        Dim selStart = rtb.SelectionStart
        Dim selLength = rtb.SelectionLength

        rtb.SuspendLayout()
        If selLength = 0 Then
            Dim currentFont = rtb.SelectionFont
            If currentFont IsNot Nothing Then rtb.SelectionFont = New Font(family, currentFont.Size, currentFont.Style)
        Else
            ' One Select per character, so the cost grows with the selection length and each step
            ' raises selection-change events.
            For i = 0 To selLength - 1
                rtb.Select(selStart + i, 1)
                Dim ch = rtb.SelectionFont
                If ch IsNot Nothing Then rtb.SelectionFont = New Font(family, ch.Size, ch.Style)
            Next
            rtb.Select(selStart, selLength)
        End If
        rtb.ResumeLayout()

        ' The selected tab is flagged dirty whenever an editor exists, even if no character
        ' changed.
        unsavedTabs(tabControl.SelectedTab) = True
    End Sub
    ''' <summary>
    ''' Same pattern as the family version, replacing only the size and keeping each character's
    ''' family and style.
    ''' </summary>
    Private Sub ApplyFontSizeIndependent()
        Dim rtb = GetEditor()
        If rtb Is Nothing OrElse fontSizeCombo.SelectedItem Is Nothing Then Return

        Dim fontSize = CSng(fontSizeCombo.SelectedItem)
        Dim selStart = rtb.SelectionStart
        Dim selLength = rtb.SelectionLength

        rtb.SuspendLayout()
        If selLength = 0 Then
            Dim currentFont = rtb.SelectionFont
            If currentFont IsNot Nothing Then rtb.SelectionFont = New Font(currentFont.FontFamily, fontSize, currentFont.Style)
        Else
            For i = 0 To selLength - 1
                rtb.Select(selStart + i, 1)
                Dim ch = rtb.SelectionFont
                If ch IsNot Nothing Then rtb.SelectionFont = New Font(ch.FontFamily, fontSize, ch.Style)
            Next
            rtb.Select(selStart, selLength)
        End If
        rtb.ResumeLayout()

        unsavedTabs(tabControl.SelectedTab) = True
    End Sub
    ''' <summary>
    ''' Replaces the whole style, so choosing "Bold" on bold-italic text removes the italic.
    ''' Underline and strikeout are cleared as well, since the new style holds only bold and italic
    ''' bits. An unrecognized string returns before anything changes.
    ''' </summary>
    Private Sub ApplyFontStyleIndependent()
        Dim rtb = GetEditor()
        If rtb Is Nothing OrElse styleCombo.SelectedItem Is Nothing Then Return

        Dim selStart = rtb.SelectionStart
        Dim selLength = rtb.SelectionLength
        Dim newStyle As FontStyle

        Select Case styleCombo.SelectedItem.ToString()
            Case "Regular"
                newStyle = FontStyle.Regular
            Case "Bold"
                newStyle = FontStyle.Bold
            Case "Italic"
                newStyle = FontStyle.Italic
            Case "Bold Italic"
                newStyle = FontStyle.Bold Or FontStyle.Italic
            Case Else
                Return
        End Select

        rtb.SuspendLayout()
        If selLength = 0 Then
            Dim currentFont = rtb.SelectionFont
            If currentFont IsNot Nothing Then rtb.SelectionFont = New Font(currentFont.FontFamily, currentFont.Size, newStyle)
        Else
            For i = 0 To selLength - 1
                rtb.Select(selStart + i, 1)
                Dim ch = rtb.SelectionFont
                If ch IsNot Nothing Then rtb.SelectionFont = New Font(ch.FontFamily, ch.Size, newStyle)
            Next
            rtb.Select(selStart, selLength)
        End If
        rtb.ResumeLayout()

        unsavedTabs(tabControl.SelectedTab) = True
    End Sub
    ''' <summary>
    ''' The color applies to the selection, or to the next typed text when nothing is selected.
    ''' Cancelling the dialog leaves the tab's flag untouched.
    ''' </summary>
    Private Sub colorButton_Click(sender As Object, e As EventArgs) Handles colorButton.Click
        Dim rtb = GetEditor()
        If rtb Is Nothing Then Return

        Using cd As New ColorDialog()
            If cd.ShowDialog() = DialogResult.OK Then
                rtb.SelectionColor = cd.Color
                unsavedTabs(tabControl.SelectedTab) = True
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Alignment changes do not flag the tab dirty.
    ''' </summary>
    Private Sub alignLeftButton_Click(sender As Object, e As EventArgs) Handles alignLeftButton.Click
        Dim rtb = GetEditor()
        If rtb IsNot Nothing Then rtb.SelectionAlignment = HorizontalAlignment.Left
    End Sub
    Private Sub alignCenterButton_Click(sender As Object, e As EventArgs) Handles alignCenterButton.Click
        Dim rtb = GetEditor()
        If rtb IsNot Nothing Then rtb.SelectionAlignment = HorizontalAlignment.Center
    End Sub
    Private Sub alignRightButton_Click(sender As Object, e As EventArgs) Handles alignRightButton.Click
        Dim rtb = GetEditor()
        If rtb IsNot Nothing Then rtb.SelectionAlignment = HorizontalAlignment.Right
    End Sub
    ''' <summary>
    ''' Inserts the 5-character marker "   • " at the start of the caret's line and puts the caret
    ''' right after it. The selection is collapsed first, so selected text is not replaced. Example:
    ''' a line starting at index 40 leaves the caret at 45. Pressing the button again adds a second
    ''' marker.
    ''' </summary>
    Private Sub bulletButton_Click(sender As Object, e As EventArgs) Handles bulletButton.Click
        Dim rtb = GetEditor()
        If rtb Is Nothing Then Return

        Dim index = rtb.SelectionStart
        Dim line = rtb.GetLineFromCharIndex(index)
        Dim lineStart = rtb.GetFirstCharIndexFromLine(line)

        rtb.SelectionStart = lineStart
        rtb.SelectionLength = 0
        rtb.SelectedText = "   • "
        rtb.SelectionStart = lineStart + 5

        unsavedTabs(tabControl.SelectedTab) = True
    End Sub
    Private Sub numberButton_Click(sender As Object, e As EventArgs) Handles numberButton.Click
        Dim rtb = GetEditor()
        If rtb IsNot Nothing Then
            ' Numbering decides what toggling means; this handler only flags the tab.
            Numbering.ToggleNumbering(rtb)
            unsavedTabs(tabControl.SelectedTab) = True
        End If
    End Sub
    ''' <summary>
    ''' Numbering.HandleKeyPress receives every key and its event args before anything else here.
    ''' Any key, navigation keys included, flags the selected tab dirty.
    ''' </summary>
    Private Sub rtbEditor_KeyDown(sender As Object, e As KeyEventArgs)
        Dim rtb = DirectCast(sender, RichTextBox)

        Numbering.HandleKeyPress(rtb, e)
        unsavedTabs(tabControl.SelectedTab) = True
    End Sub
    ''' <summary>
    ''' Returns the typed number only if it parses and is greater than zero. Blank input (which
    ''' Cancel also returns), text or zero yield the default, so "0" with a default of 3 returns 3.
    ''' </summary>
    Private Function GetNumberInput(title As String, prompt As String, defaultValue As Integer) As Integer
        Dim input As String = InputBox(prompt, title, defaultValue.ToString())
        Dim value As Integer
        If Integer.TryParse(input, value) AndAlso value > 0 Then
            Return value
        End If
        Return defaultValue
    End Function
    ''' <summary>
    ''' Sets evenly spaced tab stops over 75% of the width between the indents, then inserts a
    ''' header line "Col 1&lt;tab&gt;Col 2…" followed by a line break. Example: a client width of
    ''' 800 with indents of 50 each leaves 700; 75% of that is 525, and 525 \ 3 = 175, so the stops
    ''' fall at 225, 400 and 575.
    ''' </summary>
    Private Sub columnsButton_Click(sender As Object, e As EventArgs) Handles columnsButton.Click
        Dim rtb = GetEditor()
        If rtb Is Nothing Then Return

        ' The editor takes at most 32 tab stops.
        Dim columnCount = Math.Min(GetNumberInput("Columns", "Enter number of columns:", 3), 32)
        If columnCount <= 0 Then Return

        Dim leftIndent As Integer = rtb.SelectionIndent
        Dim rightIndent As Integer = rtb.SelectionRightIndent
        Dim totalWidth As Integer = rtb.ClientSize.Width - leftIndent - rightIndent

        ' Use internal margins to match the ruler sliders
        Dim marginPercent = 0.75 ' 75% of the width minus margins
        ' \ on a Double first rounds it to a whole number, then divides and truncates, so the
        ' column width is a whole number of pixels.
        Dim columnWidth As Integer = CInt((totalWidth * marginPercent) \ columnCount)

        Dim tabs(columnCount - 1) As Integer
        For i As Integer = 0 To columnCount - 1
            ' Stops are offset by the left indent, so the first one sits one column width in from
            ' the indent.
            tabs(i) = leftIndent + (i + 1) * columnWidth
        Next

        ' The tab stops are set on the selected paragraphs before the header text is inserted
        ' there.
        rtb.SelectionTabs = tabs

        Dim columnLines As String = ""
        For i = 1 To columnCount
            columnLines &= "Col " & i
            If i < columnCount Then columnLines &= vbTab
        Next

        rtb.SelectedText = columnLines & vbCrLf

        unsavedTabs(tabControl.SelectedTab) = True
    End Sub
    ''' <summary>
    ''' Inserts an RTF table of the chosen size with "Cell" in every cell, using 70% of the width
    ''' between the indents split evenly across the columns. Pixels are converted at 15 twips each,
    ''' which is 1440 twips per inch at 96 pixels per inch.
    ''' </summary>
    Private Sub insertTableButton_Click(sender As Object, e As EventArgs) Handles insertTableButton.Click
        Dim rtb = GetEditor()
        If rtb Is Nothing Then Return

        Dim colCount As Integer = GetNumberInput("Table", "Enter number of columns:", 3)
        Dim rowCount As Integer = GetNumberInput("Table", "Enter number of rows:", 3)
        If colCount <= 0 Or rowCount <= 0 Then Return

        rtb.SelectionFont = New Font("Consolas", 10)

        ' Example: indents of 50 pixels become 750 twips each, and a client width of 800 becomes
        ' 12000, leaving 10500. 70% of that is 7350, and three columns give cells 2450 twips wide.
        Dim leftTwips As Integer = rtb.SelectionIndent * 15
        Dim rightTwips As Integer = rtb.SelectionRightIndent * 15
        Dim totalWidth As Integer = (rtb.ClientSize.Width * 15) - leftTwips - rightTwips

        Dim marginPercent As Double = 0.7
        Dim tableWidth As Integer = CInt(totalWidth * marginPercent)
        Dim cellWidth As Integer = tableWidth \ colCount

        Dim sb As New StringBuilder()
        sb.Append("{\rtf1\ansi\deff0")
        ' \fs20 is in half-points, so the table text is 10 points.
        sb.Append("\fs20")

        For r As Integer = 1 To rowCount
            ' Each row repeats its own \trowd definition with the cell boundaries, then the cell
            ' texts each ended by \cell, and \row closes the row.
            sb.Append("\trowd")
            For c As Integer = 1 To colCount
                ' \cellx gives each cell's right edge, so the boundaries add up: 2450, 4900 and
                ' 7350 in the example above.
                sb.Append("\cellx" & (c * cellWidth))
            Next
            For c As Integer = 1 To colCount
                sb.Append("Cell\cell")
            Next
            sb.Append("\row")
        Next

        sb.Append("}")

        Dim currentStart As Integer = rtb.SelectionStart
        ' SelectedRtf replaces the selection with the table, and the caret is then moved back to
        ' where the table begins.
        rtb.SelectedRtf = sb.ToString()
        rtb.SelectionStart = currentStart
        rtb.SelectionLength = 0
        rtb.Focus()

        unsavedTabs(tabControl.SelectedTab) = True
    End Sub
    ''' <summary>
    ''' Reads the chosen image, puts a bitmap copy on the clipboard and pastes it at the active
    ''' editor's caret. The tab is flagged dirty only when the image loaded.
    ''' </summary>
    Private Sub insertImageButton_Click(sender As Object, e As EventArgs) Handles insertImageButton.Click
        Dim rtb = GetEditor()
        If rtb Is Nothing Then Return

        Using ofd As New OpenFileDialog()
            ofd.Filter = "Images|*.png;*.jpg;*.bmp"
            If ofd.ShowDialog() = DialogResult.OK Then
                ' Insertion goes through the clipboard, so the user's clipboard content is
                ' replaced by a copy of the image, and the file is let go; a file that is no image
                ' is reported.
                Try
                    Using img = Image.FromFile(ofd.FileName)
                        Clipboard.SetImage(New Bitmap(img))
                    End Using
                Catch ex As Exception
                    MessageBox.Show("Error inserting image: " & ex.Message) : Return
                End Try
                rtb.Paste()
                unsavedTabs(tabControl.SelectedTab) = True
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Opens a preview of the active editor through the shared printDoc. Without removing PrintPage
    ''' first, each click would add another handler and every page would render more than once.
    ''' Users without a full license still see the preview, but its print button is disabled once
    ''' the dialog is shown.
    ''' </summary>
    Private Sub printButton_Click(sender As Object, e As EventArgs) Handles printButton.Click
        printCharIndex = 0
        Using preview As New PrintPreviewDialog()
            RemoveHandler printDoc.PrintPage, AddressOf PrintPage
            AddHandler printDoc.PrintPage, AddressOf PrintPage
            preview.Document = printDoc

            If ModuleLicense.CurrentStatus <> ModuleLicense.LicenseStatus.FullLicense Then
                MessageBox.Show("🔒 Printing is a premium feature.", "Dravoto License", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                DisablePreviewPrint(preview)
            End If

            preview.ShowDialog()
        End Using
    End Sub
    ''' <summary>
    ''' Renders one page of the active editor through EM_FORMATRANGE, starting at printCharIndex,
    ''' and moves the index to the first character that did not fit. HasMorePages stays true while
    ''' text remains.
    ''' </summary>
    Private Sub PrintPage(ByVal sender As Object, e As PrintPageEventArgs)
        Dim rtb = GetEditor()
        If rtb Is Nothing Then Return
        ' An index left at the end by a finished run is reset to 0, so rendering the same document
        ' again starts at its first character instead of producing an empty page.
        If printCharIndex >= rtb.TextLength Then printCharIndex = 0 ' Reset for preview

        ' Margin slider values (in pixels)
        Dim marginTopSlider As Integer = topMarginTrackBar.Value
        Dim marginBottomSlider As Integer = bottomMarginTrackBar.Value

        ' Convert margins to twips (1 px = ~14.4 twips)
        Dim conversionFactor As Single = 14.4F

        ' Define the print area
        Dim rc As New RECT
        ' Page bounds are in hundredths of an inch and 1440 twips make an inch, hence 14.4 twips
        ' per unit; the slider values are scaled the same way. Example: a letter page 850 units
        ' wide gives Right = 12240, and a top slider of 20 gives Top = 288.
        rc.Top = CInt(marginTopSlider * conversionFactor)
        rc.Bottom = CInt((e.PageBounds.Height - marginBottomSlider) * conversionFactor)
        ' Left is the page edge, so the left and right sliders do not narrow the printed area
        ' here.
        rc.Left = 0
        rc.Right = CInt(e.PageBounds.Width * conversionFactor)

        ' Setup FORMATRANGE struct
        Dim fmt As New FORMATRANGE
        ' GetHdc locks the Graphics until ReleaseHdc, which is why the release follows the message
        ' directly.
        fmt.hdc = e.Graphics.GetHdc()
        ' Rendering and measuring use the same printer device context.
        fmt.hdcTarget = fmt.hdc
        fmt.rc = rc
        fmt.rcPage = rc
        fmt.chrg.cpMin = printCharIndex
        fmt.chrg.cpMax = rtb.TextLength

        ' Render the formatted content
        Dim nextCharIndex As Integer = SendMessage(rtb.Handle, EM_FORMATRANGE, New IntPtr(1), fmt)
        e.Graphics.ReleaseHdc(fmt.hdc)

        ' Clear cache
        Dim clearFmt As New FORMATRANGE
        ' An empty structure with wParam 0 makes the control free the format data cached by the
        ' call above.
        SendMessage(rtb.Handle, EM_FORMATRANGE, IntPtr.Zero, clearFmt)

        ' Ensure page progress
        If nextCharIndex <= printCharIndex Then
            ' If nothing fit, jumping to the end stops the run instead of requesting the same page
            ' forever.
            nextCharIndex = rtb.TextLength
        End If

        printCharIndex = nextCharIndex
        e.HasMorePages = (printCharIndex < rtb.TextLength)
    End Sub

    ''' <summary>
    ''' Hides scroll bars that sit directly inside a panel or tool strip container of the preview
    ''' dialog. Scroll bars nested deeper are not reached.
    ''' </summary>
    Private Sub HidePreviewScrollBars(preview As PrintPreviewDialog)
        For Each ctrl As Control In preview.Controls
            If TypeOf ctrl Is Panel OrElse TypeOf ctrl Is ToolStripContainer Then
                For Each inner As Control In ctrl.Controls
                    If TypeOf inner Is VScrollBar OrElse TypeOf inner Is HScrollBar Then
                        inner.Visible = False
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Variant of PrintPage that prints inside the page's MarginBounds, narrowed further by the
    ''' given top and bottom offsets. It returns whether text remains, for use as HasMorePages.
    ''' Example: a MarginBounds.Top of 100 with an offset of 20 gives Top = 120 × 14.4 = 1728 twips.
    ''' </summary>
    Private Function PrintRichTextWithMargins(rtb As RichTextBox, e As PrintPageEventArgs, topMarginPx As Integer, bottomMarginPx As Integer) As Boolean
        Dim rc As New RECT
        rc.Top = CInt((e.MarginBounds.Top + topMarginPx) * 14.4)
        rc.Bottom = CInt((e.MarginBounds.Bottom - bottomMarginPx) * 14.4)
        rc.Left = CInt(e.MarginBounds.Left * 14.4)
        rc.Right = CInt(e.MarginBounds.Right * 14.4)

        Dim fmt As New FORMATRANGE
        fmt.hdc = e.Graphics.GetHdc()
        fmt.hdcTarget = fmt.hdc
        fmt.rc = rc
        fmt.rcPage = rc
        fmt.chrg.cpMin = printCharIndex
        fmt.chrg.cpMax = rtb.TextLength

        Dim nextCharIndex = SendMessage(rtb.Handle, EM_FORMATRANGE, New IntPtr(1), fmt)
        e.Graphics.ReleaseHdc(fmt.hdc)

        Dim clearFmt As New FORMATRANGE
        SendMessage(rtb.Handle, EM_FORMATRANGE, IntPtr.Zero, clearFmt)

        printCharIndex = nextCharIndex

        Return printCharIndex < rtb.TextLength
    End Function
    ''' <summary>
    ''' Premium only. After confirmation, the editor's whole plain text goes to Encryption.Encrypt
    ''' and the result replaces the contents as plain text, so existing formatting and images are
    ''' dropped.
    ''' </summary>
    Private Sub encryptButton_Click(sender As Object, e As EventArgs) Handles encryptButton.Click
        If Not CheckPremiumAccess() Then Return
        Dim rtb = GetEditor()
        If rtb Is Nothing Then Return

        Dim confirm = MessageBox.Show("Are you sure you want to encrypt this document?" & vbCrLf &
                                  "This will replace all current text.",
                                  "Confirm Encryption",
                                  MessageBoxButtons.YesNo,
                                  MessageBoxIcon.Warning)

        If confirm = DialogResult.No Then Return

        rtb.Text = Encryption.Encrypt(rtb.Text)
        unsavedTabs(tabControl.SelectedTab) = True
    End Sub
    ''' <summary>
    ''' Mirrors encryption: the current plain text goes to Encryption.Decrypt, and the result
    ''' replaces the contents as plain text.
    ''' </summary>
    Private Sub decryptButton_Click(sender As Object, e As EventArgs) Handles decryptButton.Click
        If Not CheckPremiumAccess() Then Return
        Dim rtb = GetEditor()
        If rtb Is Nothing Then Return

        Dim confirm = MessageBox.Show("Are you sure you want to decrypt this document?" & vbCrLf &
                                  "This will replace all current text.",
                                  "Confirm Decryption",
                                  MessageBoxButtons.YesNo,
                                  MessageBoxIcon.Warning)

        If confirm = DialogResult.No Then Return

        rtb.Text = Encryption.Decrypt(rtb.Text)
        unsavedTabs(tabControl.SelectedTab) = True
    End Sub
    ''' <summary>
    ''' Draws a fixed 3×3 grid of 20-unit-high cells labelled "Cell" across the margin width,
    ''' whatever the editor holds. cellWidth is a Double so the columns do not drift; a 650-wide
    ''' margin gives cells about 216.67 wide, and the last one ends at 650.
    ''' </summary>
    Private Sub PrintTable(rtb As RichTextBox, e As PrintPageEventArgs)
        Dim cols As Integer = 3
        Dim rows As Integer = 3

        Dim x As Integer = e.MarginBounds.Left
        Dim y As Integer = e.MarginBounds.Top
        Dim tableWidth As Integer = e.MarginBounds.Width

        Dim cellHeight As Integer = 20
        Dim cellWidth As Double = tableWidth / cols

        Dim gridPen As New Pen(Color.Black)
        Dim cellFont As New Font("Consolas", 10)

        For r As Integer = 0 To rows - 1
            For c As Integer = 0 To cols - 1
                Dim cellRect As New RectangleF(CSng(x + c * cellWidth), CSng(y + r * cellHeight), CSng(cellWidth), CSng(cellHeight))
                e.Graphics.DrawRectangle(gridPen, cellRect.X, cellRect.Y, cellRect.Width, cellRect.Height)
                e.Graphics.DrawString("Cell", cellFont, Brushes.Black, cellRect)
            Next
        Next
    End Sub
    Private Sub aboutButton_Click(sender As Object, e As EventArgs) Handles aboutButton.Click
        Using aboutDialog As New AboutForm()
            aboutDialog.ShowDialog()
        End Using
    End Sub
    ''' <summary>
    ''' Sizes the active editor to the default paper minus all four slider margins, then centers it
    ''' in the form. Paper sizes are in hundredths of an inch, so letter paper (850×1100) at 96 DPI
    ''' is 816×1056 pixels, and margins of 50, 50, 20 and 20 give 716×1016. A form narrower than the
    ''' editor gives a negative Left.
    ''' </summary>
    Private Sub ResizeEditorToPage()
        Dim editor = GetEditor()
        If editor Is Nothing Then Return

        Dim doc = New PrintDocument()
        Dim pageSetup = doc.DefaultPageSettings

        Dim widthInches = pageSetup.PaperSize.Width / 100.0F
        Dim heightInches = pageSetup.PaperSize.Height / 100.0F

        Dim g = editor.CreateGraphics()
        Dim pixelsPerInchX = g.DpiX
        Dim pixelsPerInchY = g.DpiY
        Dim pageWidthPixels = CInt(widthInches * pixelsPerInchX)
        Dim pageHeightPixels = CInt(heightInches * pixelsPerInchY)
        g.Dispose()

        Dim marginLeft = leftMarginTrackBar.Value
        Dim marginRight = rightMarginTrackBar.Value
        Dim marginTop = topMarginTrackBar.Value
        Dim marginBottom = bottomMarginTrackBar.Value

        editor.Width = pageWidthPixels - (marginLeft + marginRight)
        editor.Height = pageHeightPixels - (marginTop + marginBottom)
        editor.Left = (Me.ClientSize.Width - editor.Width) \ 2
        editor.Top = (Me.ClientSize.Height - editor.Height) \ 2
    End Sub

    ''' <summary>
    ''' Calls the base first so FormClosing handlers run, then asks once if any tab is flagged
    ''' dirty. "No" cancels the close and clears the guard, so the next attempt asks again. The
    ''' session is written only when closing goes ahead. Any exception ends the process at once
    ''' through Environment.Exit(0).
    ''' </summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        Try
            If isAppClosing Then Return
            isAppClosing = True

            ' Only tabs still in the control count, so entries left behind for closed tabs are
            ' ignored.
            Dim hasUnsaved As Boolean = (From tab As TabPage In tabControl.TabPages
                                         Where unsavedTabs.ContainsKey(tab) AndAlso unsavedTabs(tab)
                                         Select tab).Any()

            If hasUnsaved Then
                Dim result = MessageBox.Show("You have unsaved documents. Exit anyway?", "Confirm Exit", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If result = DialogResult.No Then
                    isAppClosing = False
                    e.Cancel = True
                    Return
                End If
            End If

            SaveSession()
            Try
                ' Detaching PrintPage has its own Try, so a failure here still lets the close
                ' finish.
                RemoveHandler printDoc.PrintPage, AddressOf PrintPage
            Catch
            End Try

        Catch
            Environment.Exit(0)
        End Try
    End Sub
    Private Sub MainForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    End Sub
    ''' <summary>
    ''' Session format: the first line is the tab count, then two lines per tab, the title with CRLF
    ''' turned into a space and the RTF with its line breaks turned into {nl}, so each entry stays on
    ''' one line. LoadSession reads the same layout back.
    ''' </summary>
    Private Sub SaveSession()
        Try
            ' False overwrites the file, so it holds only the tabs open at this close.
            Using writer As New StreamWriter(sessionFile, False)
                writer.WriteLine(tabControl.TabCount.ToString())

                For Each tab As TabPage In tabControl.TabPages
                    writer.WriteLine(tab.Text.Replace(vbCrLf, " "))

                    ' A tab whose first control is not a RichTextBox still writes an empty line,
                    ' keeping the two-lines-per-tab layout aligned. Mono's RTF breaks lines with LF
                    ' alone.
                    Dim rtb As RichTextBox = TryCast(tab.Controls(0), RichTextBox)
                    If rtb IsNot Nothing Then
                        ' CRLF is replaced before LF, so each CRLF becomes one {nl}; doing LF
                        ' first would leave a stray CR. Example: "\par" followed by CRLF is
                        ' written as "\par{nl}".
                        writer.WriteLine(rtb.Rtf.Replace(vbCrLf, "{nl}").Replace(vbLf, "{nl}"))
                    Else
                        writer.WriteLine("")
                    End If
                Next
            End Using
        Catch ex As Exception
            MessageBox.Show("Error saving session: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces all open tabs with the saved ones, stopping early if the file runs out; a missing
    ''' content line gives an empty document. A restored tab with non-blank text starts flagged
    ''' dirty, so closing it prompts. Restored tabs get no file path, so Save asks for one. If
    ''' nothing is restored, a blank "New Document" tab is created.
    ''' </summary>
    Private Sub LoadSession()
        If Not File.Exists(sessionFile) Then Return

        Try
            Dim lines() As String = File.ReadAllLines(sessionFile)
            If lines.Length = 0 Then Return

            Dim index As Integer = 0
            ' A first line that is not a number makes Integer.Parse throw, and the Catch reports
            ' it before any tab is cleared.
            Dim tabCount As Integer = Integer.Parse(lines(index))
            index += 1

            tabControl.TabPages.Clear()
            unsavedTabs.Clear()

            For i As Integer = 1 To tabCount
                If index >= lines.Length Then Exit For

                Dim tabTitle As String = lines(index)
                index += 1

                Dim content As String = ""
                If index < lines.Length Then
                    ' Reverses the {nl} encoding SaveSession applied, so the RTF spans its
                    ' original lines again.
                    content = lines(index).Replace("{nl}", vbCrLf)
                    index += 1
                End If

                Dim rtb As RichTextBox = editorManager.CreateDocument(tabTitle)
                InitializeEditor(rtb)
                ' The RTF is set after InitializeEditor, so the TextChanged handler fires and
                ' flags the selected tab. The assignment below then replaces that flag with
                ' hasContent.
                rtb.Rtf = content

                Dim hasContent As Boolean = Not String.IsNullOrWhiteSpace(rtb.Text)
                ' The tab comes from the editor's Parent, not SelectedTab, so the flag lands on
                ' the tab that holds this editor.
                unsavedTabs(DirectCast(rtb.Parent, TabPage)) = hasContent
            Next

            If tabControl.TabPages.Count = 0 Then
                Dim defaultDoc = editorManager.CreateDocument("New Document")
                InitializeEditor(defaultDoc)
                unsavedTabs(DirectCast(defaultDoc.Parent, TabPage)) = False
            End If

        Catch ex As Exception
            MessageBox.Show("Error loading session: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the File, Insert and Tools menus. Each item calls the same handler as its toolbar
    ''' button, so the menus and the toolbar behave the same, license checks included.
    ''' </summary>
    Private Sub SetupDropDownMenus()
        ' FILE MENU
        fileDropDown.DropDownItems.Clear()
        fileDropDown.DropDownItems.Add("New", Nothing, AddressOf newButton_Click)
        fileDropDown.DropDownItems.Add("Open", Nothing, AddressOf openButton_Click)
        fileDropDown.DropDownItems.Add("Save", Nothing, AddressOf saveButton_Click)
        fileDropDown.DropDownItems.Add("Save As", Nothing, AddressOf saveAsButton_Click)
        fileDropDown.DropDownItems.Add("Print", Nothing, AddressOf printButton_Click)

        ' INSERT MENU
        insertDropDown.DropDownItems.Clear()
        insertDropDown.DropDownItems.Add("Table", Nothing, AddressOf insertTableButton_Click)
        insertDropDown.DropDownItems.Add("Image", Nothing, AddressOf insertImageButton_Click)
        insertDropDown.DropDownItems.Add("Columns", Nothing, AddressOf columnsButton_Click)

        ' TOOLS MENU
        toolsDropDown.DropDownItems.Clear()
        toolsDropDown.DropDownItems.Add("Encrypt", Nothing, AddressOf encryptButton_Click)
        toolsDropDown.DropDownItems.Add("Decrypt", Nothing, AddressOf decryptButton_Click)
        ' Opens the same LicenseForm shown at startup.
        toolsDropDown.DropDownItems.Add("License Manager", Nothing, AddressOf licenseManagerButton_Click)
    End Sub
    Private Sub licenseManagerButton_Click(sender As Object, e As EventArgs) Handles licenseManagerButton.Click
        LicenseForm.Show()
    End Sub
    ''' <summary>
    ''' The disabling is deferred to the dialog's Shown event, so it runs once the dialog is on
    ''' screen.
    ''' </summary>
    Private Sub DisablePreviewPrint(preview As PrintPreviewDialog)
        AddHandler preview.Shown, Sub(s, args)
                                      DisablePrintRecursive(preview)
                                  End Sub
    End Sub
    ''' <summary>
    ''' Walks every descendant and disables the first item of each ToolStrip or ToolBar it finds, at
    ''' any depth.
    ''' </summary>
    Private Sub DisablePrintRecursive(ByVal ctrl As Control)
        For Each c As Control In ctrl.Controls
            If TypeOf c Is ToolStrip Then
                Dim ts = DirectCast(c, ToolStrip)
                If ts.Items.Count > 0 Then ts.Items(0).Enabled = False ' disable "Print" button
            End If
            ' Mono's preview holds a ToolBar in place of the ToolStrip.
            If TypeOf c Is ToolBar Then DirectCast(c, ToolBar).Buttons(0).Enabled = False
            If c.HasChildren Then DisablePrintRecursive(c)
        Next
    End Sub
    ''' <summary>
    ''' Uses the status ModuleLicense last stored, without refreshing it as the save paths do. For
    ''' anything but a full license it shows the lock message and returns False.
    ''' </summary>
    Private Function CheckPremiumAccess() As Boolean
        If ModuleLicense.CurrentStatus <> ModuleLicense.LicenseStatus.FullLicense Then
            MessageBox.Show("🔒 Premium Feature - Please activate full license to use this feature.", "Locked", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Same snap-to-5, clamp and label update as MarginTrackBar_Changed, for the top slider alone;
    ''' 22 becomes 20.
    ''' </summary>
    Private Sub TopMarginTrackBar_Scroll(sender As Object, e As EventArgs)
        Dim snap As Integer = 5
        Dim newValue = CInt(Math.Round(topMarginTrackBar.Value / snap) * snap)
        topMarginTrackBar.Value = Math.Max(topMarginTrackBar.Minimum, Math.Min(topMarginTrackBar.Maximum, newValue))
        topMarginLabel.Text = topMarginTrackBar.Value.ToString()
    End Sub
    ''' <summary>
    ''' Same as the top version, for the bottom slider; 23 becomes 25.
    ''' </summary>
    Private Sub BottomMarginTrackBar_Scroll(sender As Object, e As EventArgs)
        Dim snap As Integer = 5
        Dim newValue = CInt(Math.Round(bottomMarginTrackBar.Value / snap) * snap)
        bottomMarginTrackBar.Value = Math.Max(bottomMarginTrackBar.Minimum, Math.Min(bottomMarginTrackBar.Maximum, newValue))
        bottomMarginLabel.Text = bottomMarginTrackBar.Value.ToString()
    End Sub
    ''' <summary>
    ''' Snaps whichever bar raised the event. Only the left and right bars get a label update; any
    ''' other bar is snapped without one.
    ''' </summary>
    Private Sub LeftRightMarginTrackBar_Scroll(sender As Object, e As EventArgs)
        Dim bar = DirectCast(sender, TrackBar)
        Dim snap As Integer = 5
        Dim newValue = CInt(Math.Round(bar.Value / snap) * snap)
        bar.Value = Math.Max(bar.Minimum, Math.Min(bar.Maximum, newValue))
        If bar Is leftMarginTrackBar Then
            leftMarginLabel.Text = bar.Value.ToString()
        ElseIf bar Is rightMarginTrackBar Then
            rightMarginLabel.Text = bar.Value.ToString()
        End If
    End Sub
End Class
