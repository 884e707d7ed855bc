Partial Class LicenseForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        txtMachineID = New TextBox()
        txtLicenseKey = New TextBox()
        lblTrialCountdown = New Label()
        lblStatus = New Label()
        btnStartTrial = New Button()
        btnActivate = New Button()
        lblTitle = New Label()
        SuspendLayout()
        ' 
        ' LicenseForm
        ' 
        BackColor = Color.FromArgb(CByte(15), CByte(15), CByte(25))
        ClientSize = New Size(450, 300)
        FormBorderStyle = FormBorderStyle.FixedSingle
        MaximizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        Text = "Dravoto Licensing System"
        ' 
        ' lblTitle
        ' 
        lblTitle.Text = "DRAVOTO // LICENSE CORE"
        lblTitle.ForeColor = Color.Cyan
        lblTitle.Font = New Font("Segoe UI", 14F, FontStyle.Bold)
        lblTitle.AutoSize = False
        lblTitle.TextAlign = ContentAlignment.MiddleCenter
        lblTitle.Width = 450
        lblTitle.Height = 40
        lblTitle.Top = 10

        ' 
        ' txtMachineID
        ' 
        txtMachineID.Location = New Point(50, 60)
        txtMachineID.Size = New Size(350, 25)
        txtMachineID.ReadOnly = True
        txtMachineID.BackColor = Color.FromArgb(CByte(25), CByte(25), CByte(35))
        txtMachineID.ForeColor = Color.Lime
        txtMachineID.BorderStyle = BorderStyle.FixedSingle

        ' 
        ' txtLicenseKey
        ' 
        txtLicenseKey.Location = New Point(50, 100)
        txtLicenseKey.Size = New Size(350, 25)
        txtLicenseKey.BackColor = Color.FromArgb(CByte(25), CByte(25), CByte(35))
        txtLicenseKey.ForeColor = Color.White
        txtLicenseKey.BorderStyle = BorderStyle.FixedSingle

        ' 
        ' lblTrialCountdown
        ' 
        lblTrialCountdown.Location = New Point(50, 140)
        lblTrialCountdown.Size = New Size(350, 25)
        lblTrialCountdown.ForeColor = Color.Orange
        lblTrialCountdown.TextAlign = ContentAlignment.MiddleCenter
        lblTrialCountdown.Font = New Font("Segoe UI", 9F, FontStyle.Bold)
        lblTrialCountdown.Text = "Trial countdown"

        ' 
        ' lblStatus
        ' 
        lblStatus.Location = New Point(50, 170)
        lblStatus.Size = New Size(350, 25)
        lblStatus.ForeColor = Color.Cyan
        lblStatus.TextAlign = ContentAlignment.MiddleCenter
        lblStatus.Font = New Font("Segoe UI", 10F, FontStyle.Bold)
        lblStatus.Text = "System Status"

        ' 
        ' btnStartTrial
        ' 
        btnStartTrial.Location = New Point(50, 210)
        btnStartTrial.Size = New Size(150, 40)
        btnStartTrial.Text = "START TRIAL"
        btnStartTrial.FlatStyle = FlatStyle.Flat
        btnStartTrial.FlatAppearance.BorderColor = Color.Cyan
        btnStartTrial.FlatAppearance.BorderSize = 2
        btnStartTrial.BackColor = Color.FromArgb(CByte(20), CByte(20), CByte(30))
        btnStartTrial.ForeColor = Color.Cyan
        btnStartTrial.Font = New Font("Segoe UI", 9F, FontStyle.Bold)

        ' 
        ' btnActivate
        ' 
        btnActivate.Location = New Point(250, 210)
        btnActivate.Size = New Size(150, 40)
        btnActivate.Text = "ACTIVATE"
        btnActivate.FlatStyle = FlatStyle.Flat
        btnActivate.FlatAppearance.BorderColor = Color.Lime
        btnActivate.FlatAppearance.BorderSize = 2
        btnActivate.BackColor = Color.FromArgb(CByte(20), CByte(20), CByte(30))
        btnActivate.ForeColor = Color.Lime
        btnActivate.Font = New Font("Segoe UI", 9F, FontStyle.Bold)

        ' Add controls
        Me.Controls.Add(lblTitle)
        Me.Controls.Add(Me.txtMachineID)
        Me.Controls.Add(Me.txtLicenseKey)
        Me.Controls.Add(Me.lblTrialCountdown)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnStartTrial)
        Me.Controls.Add(Me.btnActivate)
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents txtMachineID As TextBox
    Friend WithEvents txtLicenseKey As TextBox
    Friend WithEvents lblTrialCountdown As Label
    Friend WithEvents lblStatus As Label
    Friend WithEvents btnStartTrial As Button
    Friend WithEvents btnActivate As Button
    Friend WithEvents lblTitle As Label

End Class
