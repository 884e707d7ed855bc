<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AboutForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.panelMain = New System.Windows.Forms.Panel()
        Me.panelHeader = New System.Windows.Forms.Panel()
        Me.panelBody = New System.Windows.Forms.Panel()
        Me.panelFooter = New System.Windows.Forms.Panel()
        Me.panelAccent = New System.Windows.Forms.Panel()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblAuthor = New System.Windows.Forms.Label()
        Me.lblCompany = New System.Windows.Forms.Label()
        Me.lblLicense = New System.Windows.Forms.Label()
        Me.lblSystemInfo = New System.Windows.Forms.Label()
        Me.linkWebsite = New System.Windows.Forms.LinkLabel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.fadeTimer = New System.Windows.Forms.Timer(Me.components)

        Me.panelMain.SuspendLayout()
        Me.panelHeader.SuspendLayout()
        Me.panelBody.SuspendLayout()
        Me.panelFooter.SuspendLayout()
        Me.SuspendLayout()

        '=============================================
        'AboutForm PROPERTIES
        '=============================================
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(15, Byte), Integer), CType(CType(18, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(620, 420)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.DoubleBuffered = True

        '=============================================
        'MAIN PANEL
        '=============================================
        Me.panelMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelMain.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(34, Byte), Integer))
        Me.panelMain.Padding = New System.Windows.Forms.Padding(0)

        '=============================================
        'ACCENT BAR (TOP STRIP)
        '=============================================
        Me.panelAccent.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelAccent.Height = 3
        Me.panelAccent.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))

        '=============================================
        'HEADER PANEL
        '=============================================
        Me.panelHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelHeader.Height = 90
        Me.panelHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(32, Byte), Integer), CType(CType(38, Byte), Integer))

        '=============================================
        'TITLE LABEL
        '=============================================
        Me.lblTitle.Text = "LanvoRia Pro"
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(20, 15)
        Me.lblTitle.AutoSize = True

        '=============================================
        'VERSION LABEL
        '=============================================
        Me.lblVersion.Text = "Version 4.0.0  |  Build 2026.04"
        Me.lblVersion.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblVersion.ForeColor = System.Drawing.Color.LightGray
        Me.lblVersion.Location = New System.Drawing.Point(22, 55)
        Me.lblVersion.AutoSize = True

        '=============================================
        'CLOSE BUTTON
        '=============================================
        Me.btnClose.Text = "X"
        Me.btnClose.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.FlatAppearance.BorderSize = 0
        Me.btnClose.Size = New System.Drawing.Size(35, 30)
        Me.btnClose.Location = New System.Drawing.Point(575, 10)

        '=============================================
        'BODY PANEL
        '=============================================
        Me.panelBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelBody.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(34, Byte), Integer))
        Me.panelBody.Padding = New System.Windows.Forms.Padding(20)

        '=============================================
        'AUTHOR LABEL
        '=============================================
        Me.lblAuthor.Text = "Developer: Dravoto Systems (R. T.)"
        Me.lblAuthor.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular)
        Me.lblAuthor.ForeColor = System.Drawing.Color.White
        Me.lblAuthor.Location = New System.Drawing.Point(20, 10)
        Me.lblAuthor.AutoSize = True

        '=============================================
        'COMPANY LABEL
        '=============================================
        Me.lblCompany.Text = "Company: Dravoto Technologies"
        Me.lblCompany.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblCompany.ForeColor = System.Drawing.Color.LightGray
        Me.lblCompany.Location = New System.Drawing.Point(20, 35)
        Me.lblCompany.AutoSize = True

        '=============================================
        'LICENSE LABEL
        '=============================================
        If ModuleLicense.CurrentStatus <> ModuleLicense.LicenseStatus.FullLicense Then
            Me.lblLicense.Text = "License: Professional Edition (Not Activated)"
        Else
            Me.lblLicense.Text = "License: Professional Edition (Activated)"
        End If
        Me.lblLicense.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblLicense.ForeColor = System.Drawing.Color.LimeGreen
        Me.lblLicense.Location = New System.Drawing.Point(20, 60)
        Me.lblLicense.AutoSize = True

        '=============================================
        'SYSTEM INFO LABEL
        '=============================================
        Me.lblSystemInfo.Text = "System Info Loading..."
        Me.lblSystemInfo.Font = New System.Drawing.Font("Consolas", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblSystemInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.lblSystemInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(18, Byte), Integer), CType(CType(18, Byte), Integer), CType(CType(22, Byte), Integer))
        Me.lblSystemInfo.Location = New System.Drawing.Point(20, 90)
        Me.lblSystemInfo.Size = New System.Drawing.Size(560, 120)
        Me.lblSystemInfo.Padding = New System.Windows.Forms.Padding(10)

        '=============================================
        'FOOTER PANEL
        '=============================================
        Me.panelFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panelFooter.Height = 50
        Me.panelFooter.BackColor = System.Drawing.Color.FromArgb(CType(CType(24, Byte), Integer), CType(CType(24, Byte), Integer), CType(CType(28, Byte), Integer))

        '=============================================
        'WEBSITE LINK
        '=============================================
        Me.linkWebsite.Text = "DravotoSystems.example"
        Me.linkWebsite.LinkColor = System.Drawing.Color.Cyan
        Me.linkWebsite.ActiveLinkColor = System.Drawing.Color.DeepSkyBlue
        Me.linkWebsite.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Underline)
        Me.linkWebsite.Location = New System.Drawing.Point(20, 15)
        Me.linkWebsite.AutoSize = True

        '=============================================
        'TIMER (FADE EFFECT)
        '=============================================
        Me.fadeTimer.Interval = 15

        '=============================================
        'ADD CONTROLS
        '=============================================
        Me.panelHeader.Controls.Add(Me.lblTitle)
        Me.panelHeader.Controls.Add(Me.lblVersion)
        Me.panelHeader.Controls.Add(Me.btnClose)

        Me.panelBody.Controls.Add(Me.lblAuthor)
        Me.panelBody.Controls.Add(Me.lblCompany)
        Me.panelBody.Controls.Add(Me.lblLicense)
        Me.panelBody.Controls.Add(Me.lblSystemInfo)

        Me.panelFooter.Controls.Add(Me.linkWebsite)

        Me.panelMain.Controls.Add(Me.panelBody)
        Me.panelMain.Controls.Add(Me.panelFooter)
        Me.panelMain.Controls.Add(Me.panelHeader)
        Me.panelMain.Controls.Add(Me.panelAccent)

        Me.Controls.Add(Me.panelMain)

        Me.panelMain.ResumeLayout(False)
        Me.panelHeader.ResumeLayout(False)
        Me.panelHeader.PerformLayout()
        Me.panelBody.ResumeLayout(False)
        Me.panelBody.PerformLayout()
        Me.panelFooter.ResumeLayout(False)
        Me.panelFooter.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents panelMain As Panel
    Friend WithEvents panelHeader As Panel
    Friend WithEvents panelBody As Panel
    Friend WithEvents panelFooter As Panel
    Friend WithEvents panelAccent As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblVersion As Label
    Friend WithEvents lblAuthor As Label
    Friend WithEvents lblCompany As Label
    Friend WithEvents lblLicense As Label
    Friend WithEvents lblSystemInfo As Label
    Friend WithEvents linkWebsite As LinkLabel
    Friend WithEvents btnClose As Button
    Friend WithEvents fadeTimer As Timer
End Class
