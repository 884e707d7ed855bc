''' <summary>
''' Controls entry to MainForm based on license state. Load reads the license, sets the status
''' labels and starts a one-second countdown for trials; Shown then opens MainForm if a trial or key
''' exists. The trial and activate buttons reload the license, refresh the labels and open MainForm
''' directly. Formatting sets a RichTextBox selection's font, and Exporter saves the box's plain
''' text as HTML.
''' </summary>
Public Class LicenseForm
    ''' <summary>
    ''' Load or the trial button starts it for trials, and it is stopped on expiry or activation.
    ''' </summary>
    Private WithEvents trialTimer As Timer
    ''' <summary>
    ''' Set in Load and read in Shown, so MainForm opens only after this form has been displayed.
    ''' </summary>
    Private openMainOnShown As Boolean = False

    ' ===== Modern Button Hover Effects =====
    Private Sub btnStartTrial_MouseEnter(sender As Object, e As EventArgs) Handles btnStartTrial.MouseEnter
        btnStartTrial.BackColor = Color.FromArgb(0, 120, 150)
    End Sub

    Private Sub btnStartTrial_MouseLeave(sender As Object, e As EventArgs) Handles btnStartTrial.MouseLeave
        btnStartTrial.BackColor = Color.FromArgb(20, 20, 30)
    End Sub

    Private Sub btnActivate_MouseEnter(sender As Object, e As EventArgs) Handles btnActivate.MouseEnter
        btnActivate.BackColor = Color.FromArgb(0, 150, 80)
    End Sub

    Private Sub btnActivate_MouseLeave(sender As Object, e As EventArgs) Handles btnActivate.MouseLeave
        btnActivate.BackColor = Color.FromArgb(20, 20, 30)
    End Sub

    Public Sub New()
        InitializeComponent()

        ' Timer setup
        trialTimer = New Timer() With {.Interval = 1000}

        ' Populate machine ID
        txtMachineID.Text = GetMachineID()
    End Sub

    Private Sub LicenseForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetFormIcon()

        ' Load license data
        LoadLicense()

        ' Show initial status
        UpdateUI()

        ' Start countdown if trial
        If ModuleLicense.CurrentLicense.IsTrial Then
            trialTimer.Start()
        End If

        ' Delay opening main form until after license form is shown
        If CurrentLicense.IsTrial OrElse Not String.IsNullOrWhiteSpace(CurrentLicense.LicenseKey) Then
            openMainOnShown = True
        End If
    End Sub

    Private Sub LicenseForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If openMainOnShown Then
            OpenMainForm()
        End If
    End Sub

    ''' <summary>
    ''' A trial takes precedence over a key when both are set, and only the no-license branch
    ''' enables the trial button.
    ''' </summary>
    Private Sub UpdateUI()
        Dim lic = CurrentLicense

        If lic.IsTrial Then
            btnStartTrial.Enabled = False
            lblStatus.Text = "Trial active"
            UpdateCountdown()
        ElseIf Not String.IsNullOrWhiteSpace(lic.LicenseKey) Then
            btnStartTrial.Enabled = False
            lblStatus.Text = "Full license active"
            lblTrialCountdown.Text = "License activated"
        Else
            btnStartTrial.Enabled = True
            lblStatus.Text = "No license detected"
            lblTrialCountdown.Text = ""
        End If
    End Sub

    Private Sub trialTimer_Tick(sender As Object, e As EventArgs) Handles trialTimer.Tick
        UpdateCountdown()
    End Sub

    ''' <summary>
    ''' Updates the labels only for trials: with Expiry minus now at 1 day 2 h 3 min 4 s, the label
    ''' reads 1d 02h:03m:04s. At zero or below, the timer stops and the trial button is disabled.
    ''' </summary>
    Private Sub UpdateCountdown()
        Dim lic = CurrentLicense
        If lic.IsTrial Then
            Dim remaining = lic.Expiry - DateTime.Now
            If remaining.TotalSeconds <= 0 Then
                lblTrialCountdown.Text = "Trial expired"
                lblStatus.Text = "Trial ended. Please activate."
                trialTimer.Stop()
                btnStartTrial.Enabled = False
            Else
                lblTrialCountdown.Text = $"Trial Countdown: {remaining.Days}d {remaining.Hours:D2}h:{remaining.Minutes:D2}m:{remaining.Seconds:D2}s"
            End If
        End If
    End Sub


    ' Start trial button
    Private Sub btnStartTrial_Click(sender As Object, e As EventArgs) Handles btnStartTrial.Click
        ' 10080 is 7 × 24 × 60, which matches the 7-day note when counted in minutes; a False
        ' result is reported as an already used trial.
        If CreateTrial(10080) Then ' 7 days
            MessageBox.Show("Trial started!")

            'hide license form, open main form
            LoadLicense()
            ' The refresh disables the trial button and shows the countdown; MainForm is then
            ' opened directly, because Shown has already fired.
            UpdateUI()
            trialTimer.Start()
            OpenMainForm()
        Else
            MessageBox.Show("Trial already used.")
        End If
    End Sub

    ' Activate button
    Private Sub btnActivate_Click(sender As Object, e As EventArgs) Handles btnActivate.Click
        ' Trimmed before the empty check, so surrounding spaces never reach ActivateLicense.
        Dim key = txtLicenseKey.Text.Trim()
        If String.IsNullOrWhiteSpace(key) Then
            MessageBox.Show("Please enter a license key.")
            Return
        End If

        If ActivateLicense(key) Then
            MessageBox.Show("License activated successfully!")

            ' hide license form, open main form
            LoadLicense()
            UpdateUI()
            trialTimer.Stop()
            OpenMainForm()
        Else
            MessageBox.Show("Invalid license key.")
        End If
    End Sub


    ' Open main form and hide licensing form
    Private Sub OpenMainForm()
        Dim main As New MainForm()
        ' IsTrialMode is copied once here, so later license changes don't reach this MainForm;
        ' closing MainForm closes this hidden form.
        main.IsTrialMode = CurrentLicense.IsTrial

        ' Close licensing form only when MainForm closes
        AddHandler main.FormClosed, Sub(s, args) Me.Close()
        ' open the main form 
        main.Show()
        'hide the license form
        Me.Hide()

    End Sub

    ' Set custom title bar icon
    Private Sub SetFormIcon()
        Try
            ' Any failure loading or decoding the resource falls back to the stock application
            ' icon.
            Dim iconBytes As Byte() = My.Resources.licenseicon
            Using ms As New IO.MemoryStream(iconBytes)
                Me.Icon = New Icon(ms)
            End Using
        Catch ex As Exception
            Me.Icon = SystemIcons.Application
        End Try
    End Sub

End Class


Public Class Formatting
    Public Shared Sub ApplyFont(rtb As RichTextBox, fontName As String, size As Single, styleText As String)
        If rtb Is Nothing Then Exit Sub

        ' Determine style
        Dim style As FontStyle = FontStyle.Regular
        ' Matching is exact and case-sensitive, so "bold" or any unlisted text yields Regular;
        ' only the selection's font changes.
        Select Case styleText
            Case "Bold"
                style = FontStyle.Bold
            Case "Italic"
                style = FontStyle.Italic
            Case "Bold Italic"
                style = FontStyle.Bold Or FontStyle.Italic
        End Select

        ' Apply font to selection only
        rtb.SelectionFont = New Font(fontName, size, style)
    End Sub
End Class

Public Module Exporter
    Public Sub ExportToHtml(rtb As RichTextBox, path As String)
        ' HtmlEncode makes markup characters show literally, pre keeps spacing and line breaks,
        ' and rich formatting is dropped; an existing file is overwritten.
        Dim html As String = "<html><body><pre>" & System.Web.HttpUtility.HtmlEncode(rtb.Text) & "</pre></body></html>"
        IO.File.WriteAllText(path, html)
    End Sub
End Module
