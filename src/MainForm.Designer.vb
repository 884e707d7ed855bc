<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.toolStrip = New System.Windows.Forms.ToolStrip()
        Me.fileDropDown = New System.Windows.Forms.ToolStripDropDownButton()
        Me.insertDropDown = New System.Windows.Forms.ToolStripDropDownButton()
        Me.toolsDropDown = New System.Windows.Forms.ToolStripDropDownButton()
        Me.undoButton = New System.Windows.Forms.ToolStripButton()
        Me.redoButton = New System.Windows.Forms.ToolStripButton()
        Me.fontCombo = New System.Windows.Forms.ToolStripComboBox()
        Me.fontSizeCombo = New System.Windows.Forms.ToolStripComboBox()
        Me.styleCombo = New System.Windows.Forms.ToolStripComboBox()
        Me.colorButton = New System.Windows.Forms.ToolStripButton()
        Me.alignLeftButton = New System.Windows.Forms.ToolStripButton()
        Me.alignCenterButton = New System.Windows.Forms.ToolStripButton()
        Me.alignRightButton = New System.Windows.Forms.ToolStripButton()
        Me.bulletButton = New System.Windows.Forms.ToolStripButton()
        Me.numberButton = New System.Windows.Forms.ToolStripButton()
        Me.aboutButton = New System.Windows.Forms.ToolStripButton()
        Me.licenseManagerButton = New System.Windows.Forms.ToolStripButton()
        Me.newButton = New System.Windows.Forms.ToolStripButton()
        Me.openButton = New System.Windows.Forms.ToolStripButton()
        Me.saveButton = New System.Windows.Forms.ToolStripButton()
        Me.saveAsButton = New System.Windows.Forms.ToolStripButton()
        Me.printButton = New System.Windows.Forms.ToolStripButton()
        Me.columnsButton = New System.Windows.Forms.ToolStripButton()
        Me.insertTableButton = New System.Windows.Forms.ToolStripButton()
        Me.insertImageButton = New System.Windows.Forms.ToolStripButton()
        Me.encryptButton = New System.Windows.Forms.ToolStripButton()
        Me.decryptButton = New System.Windows.Forms.ToolStripButton()
        Me.rulerPanel = New System.Windows.Forms.Panel()
        Me.rulerPanelBottom = New System.Windows.Forms.Panel()
        Me.leftMarginTrackBar = New System.Windows.Forms.TrackBar()
        Me.rightMarginTrackBar = New System.Windows.Forms.TrackBar()
        Me.topMarginTrackBar = New System.Windows.Forms.TrackBar()
        Me.bottomMarginTrackBar = New System.Windows.Forms.TrackBar()
        Me.topMarginLabel = New System.Windows.Forms.Label()
        Me.bottomMarginLabel = New System.Windows.Forms.Label()
        Me.leftMarginLabel = New System.Windows.Forms.Label()
        Me.rightMarginLabel = New System.Windows.Forms.Label()
        Me.tabControl = New System.Windows.Forms.TabControl()
        Me.toolStrip.SuspendLayout()
        CType(Me.leftMarginTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rightMarginTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.topMarginTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bottomMarginTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'toolStrip
        '
        Me.toolStrip.BackColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.toolStrip.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.toolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolStrip.ImageScalingSize = New System.Drawing.Size(28, 28)
        Me.toolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.fileDropDown, Me.insertDropDown, Me.toolsDropDown, Me.undoButton, Me.redoButton, Me.fontCombo, Me.fontSizeCombo, Me.styleCombo, Me.colorButton, Me.alignLeftButton, Me.alignCenterButton, Me.alignRightButton, Me.bulletButton, Me.numberButton, Me.aboutButton})
        Me.toolStrip.Location = New System.Drawing.Point(0, 0)
        Me.toolStrip.Name = "toolStrip"
        Me.toolStrip.Size = New System.Drawing.Size(1200, 47)
        Me.toolStrip.TabIndex = 11
        '
        'fileDropDown
        '
        Me.fileDropDown.Name = "fileDropDown"
        Me.fileDropDown.Size = New System.Drawing.Size(81, 41)
        Me.fileDropDown.Text = "File"
        '
        'insertDropDown
        '
        Me.insertDropDown.Name = "insertDropDown"
        Me.insertDropDown.Size = New System.Drawing.Size(105, 41)
        Me.insertDropDown.Text = "Insert"
        '
        'toolsDropDown
        '
        Me.toolsDropDown.Name = "toolsDropDown"
        Me.toolsDropDown.Size = New System.Drawing.Size(101, 41)
        Me.toolsDropDown.Text = "Tools"
        '
        'undoButton
        '
        Me.undoButton.Name = "undoButton"
        Me.undoButton.Size = New System.Drawing.Size(87, 41)
        Me.undoButton.Text = "Undo"
        '
        'redoButton
        '
        Me.redoButton.Name = "redoButton"
        Me.redoButton.Size = New System.Drawing.Size(82, 41)
        Me.redoButton.Text = "Redo"
        '
        'fontCombo
        '
        Me.fontCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.fontCombo.Name = "fontCombo"
        Me.fontCombo.Size = New System.Drawing.Size(121, 47)
        '
        'fontSizeCombo
        '
        Me.fontSizeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.fontSizeCombo.Name = "fontSizeCombo"
        Me.fontSizeCombo.Size = New System.Drawing.Size(121, 47)
        '
        'styleCombo
        '
        Me.styleCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.styleCombo.Name = "styleCombo"
        Me.styleCombo.Size = New System.Drawing.Size(121, 47)
        '
        'colorButton
        '
        Me.colorButton.Name = "colorButton"
        Me.colorButton.Size = New System.Drawing.Size(86, 41)
        Me.colorButton.Text = "Color"
        '
        'alignLeftButton
        '
        Me.alignLeftButton.Name = "alignLeftButton"
        Me.alignLeftButton.Size = New System.Drawing.Size(65, 41)
        Me.alignLeftButton.Text = "Left"
        '
        'alignCenterButton
        '
        Me.alignCenterButton.Name = "alignCenterButton"
        Me.alignCenterButton.Size = New System.Drawing.Size(99, 41)
        Me.alignCenterButton.Text = "Center"
        '
        'alignRightButton
        '
        Me.alignRightButton.Name = "alignRightButton"
        Me.alignRightButton.Size = New System.Drawing.Size(84, 41)
        Me.alignRightButton.Text = "Right"
        '
        'bulletButton
        '
        Me.bulletButton.Name = "bulletButton"
        Me.bulletButton.Size = New System.Drawing.Size(99, 41)
        Me.bulletButton.Text = "Bullets"
        '
        'numberButton
        '
        Me.numberButton.Name = "numberButton"
        Me.numberButton.Size = New System.Drawing.Size(156, 41)
        Me.numberButton.Text = "Numbering"
        '
        'aboutButton
        '
        Me.aboutButton.Name = "aboutButton"
        Me.aboutButton.Size = New System.Drawing.Size(94, 41)
        Me.aboutButton.Text = "About"
        '
        'licenseManagerButton
        '
        Me.licenseManagerButton.Name = "licenseManagerButton"
        Me.licenseManagerButton.Size = New System.Drawing.Size(160, 41)
        Me.licenseManagerButton.Text = "License Manager"
        '
        'newButton
        '
        Me.newButton.Name = "newButton"
        Me.newButton.Size = New System.Drawing.Size(23, 23)
        Me.newButton.Text = "New"
        '
        'openButton
        '
        Me.openButton.Name = "openButton"
        Me.openButton.Size = New System.Drawing.Size(23, 23)
        Me.openButton.Text = "Open"
        '
        'saveButton
        '
        Me.saveButton.Name = "saveButton"
        Me.saveButton.Size = New System.Drawing.Size(23, 23)
        Me.saveButton.Text = "Save"
        '
        'saveAsButton
        '
        Me.saveAsButton.Name = "saveAsButton"
        Me.saveAsButton.Size = New System.Drawing.Size(23, 23)
        Me.saveAsButton.Text = "Save As"
        '
        'printButton
        '
        Me.printButton.Name = "printButton"
        Me.printButton.Size = New System.Drawing.Size(23, 23)
        Me.printButton.Text = "Print"
        '
        'columnsButton
        '
        Me.columnsButton.Name = "columnsButton"
        Me.columnsButton.Size = New System.Drawing.Size(23, 23)
        Me.columnsButton.Text = "Columns"
        '
        'insertTableButton
        '
        Me.insertTableButton.Name = "insertTableButton"
        Me.insertTableButton.Size = New System.Drawing.Size(23, 23)
        Me.insertTableButton.Text = "Table"
        '
        'insertImageButton
        '
        Me.insertImageButton.Name = "insertImageButton"
        Me.insertImageButton.Size = New System.Drawing.Size(23, 23)
        Me.insertImageButton.Text = "Image"
        '
        'encryptButton
        '
        Me.encryptButton.Name = "encryptButton"
        Me.encryptButton.Size = New System.Drawing.Size(23, 23)
        Me.encryptButton.Text = "Encrypt"
        '
        'decryptButton
        '
        Me.decryptButton.Name = "decryptButton"
        Me.decryptButton.Size = New System.Drawing.Size(23, 23)
        Me.decryptButton.Text = "Decrypt"
        '
        'rulerPanel
        '
        Me.rulerPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.rulerPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.rulerPanel.Location = New System.Drawing.Point(89, 177)
        Me.rulerPanel.Name = "rulerPanel"
        Me.rulerPanel.Size = New System.Drawing.Size(1022, 25)
        Me.rulerPanel.TabIndex = 4
        '
        'rulerPanelBottom
        '
        Me.rulerPanelBottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.rulerPanelBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.rulerPanelBottom.Location = New System.Drawing.Point(89, 645)
        Me.rulerPanelBottom.Name = "rulerPanelBottom"
        Me.rulerPanelBottom.Size = New System.Drawing.Size(1022, 25)
        Me.rulerPanelBottom.TabIndex = 1
        '
        'leftMarginTrackBar
        '
        Me.leftMarginTrackBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.leftMarginTrackBar.Dock = System.Windows.Forms.DockStyle.Left
        Me.leftMarginTrackBar.Location = New System.Drawing.Point(39, 47)
        Me.leftMarginTrackBar.Maximum = 200
        Me.leftMarginTrackBar.Name = "leftMarginTrackBar"
        Me.leftMarginTrackBar.Size = New System.Drawing.Size(50, 753)
        Me.leftMarginTrackBar.TabIndex = 7
        Me.leftMarginTrackBar.TickStyle = System.Windows.Forms.TickStyle.None
        Me.leftMarginTrackBar.Value = 50
        '
        'rightMarginTrackBar
        '
        Me.rightMarginTrackBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.rightMarginTrackBar.Dock = System.Windows.Forms.DockStyle.Right
        Me.rightMarginTrackBar.Location = New System.Drawing.Point(1111, 47)
        Me.rightMarginTrackBar.Maximum = 200
        Me.rightMarginTrackBar.Name = "rightMarginTrackBar"
        Me.rightMarginTrackBar.Size = New System.Drawing.Size(50, 753)
        Me.rightMarginTrackBar.TabIndex = 9
        Me.rightMarginTrackBar.TickStyle = System.Windows.Forms.TickStyle.None
        Me.rightMarginTrackBar.Value = 50
        '
        'topMarginTrackBar
        '
        Me.topMarginTrackBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.topMarginTrackBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.topMarginTrackBar.Location = New System.Drawing.Point(89, 76)
        Me.topMarginTrackBar.Maximum = 200
        Me.topMarginTrackBar.Name = "topMarginTrackBar"
        Me.topMarginTrackBar.Size = New System.Drawing.Size(1022, 101)
        Me.topMarginTrackBar.TabIndex = 5
        Me.topMarginTrackBar.TickStyle = System.Windows.Forms.TickStyle.None
        Me.topMarginTrackBar.Value = 50
        '
        'bottomMarginTrackBar
        '
        Me.bottomMarginTrackBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(55, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.bottomMarginTrackBar.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.bottomMarginTrackBar.Location = New System.Drawing.Point(89, 670)
        Me.bottomMarginTrackBar.Maximum = 200
        Me.bottomMarginTrackBar.Name = "bottomMarginTrackBar"
        Me.bottomMarginTrackBar.Size = New System.Drawing.Size(1022, 101)
        Me.bottomMarginTrackBar.TabIndex = 2
        Me.bottomMarginTrackBar.TickStyle = System.Windows.Forms.TickStyle.None
        Me.bottomMarginTrackBar.Value = 50
        '
        'topMarginLabel
        '
        Me.topMarginLabel.AutoSize = True
        Me.topMarginLabel.BackColor = System.Drawing.Color.Transparent
        Me.topMarginLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.topMarginLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.topMarginLabel.Location = New System.Drawing.Point(89, 47)
        Me.topMarginLabel.Name = "topMarginLabel"
        Me.topMarginLabel.Size = New System.Drawing.Size(39, 29)
        Me.topMarginLabel.TabIndex = 6
        Me.topMarginLabel.Text = "50"
        Me.topMarginLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bottomMarginLabel
        '
        Me.bottomMarginLabel.AutoSize = True
        Me.bottomMarginLabel.BackColor = System.Drawing.Color.Transparent
        Me.bottomMarginLabel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.bottomMarginLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bottomMarginLabel.Location = New System.Drawing.Point(89, 771)
        Me.bottomMarginLabel.Name = "bottomMarginLabel"
        Me.bottomMarginLabel.Size = New System.Drawing.Size(39, 29)
        Me.bottomMarginLabel.TabIndex = 3
        Me.bottomMarginLabel.Text = "50"
        Me.bottomMarginLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'leftMarginLabel
        '
        Me.leftMarginLabel.AutoSize = True
        Me.leftMarginLabel.BackColor = System.Drawing.Color.Transparent
        Me.leftMarginLabel.Dock = System.Windows.Forms.DockStyle.Left
        Me.leftMarginLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.leftMarginLabel.Location = New System.Drawing.Point(0, 47)
        Me.leftMarginLabel.Name = "leftMarginLabel"
        Me.leftMarginLabel.Size = New System.Drawing.Size(39, 29)
        Me.leftMarginLabel.TabIndex = 8
        Me.leftMarginLabel.Text = "50"
        Me.leftMarginLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rightMarginLabel
        '
        Me.rightMarginLabel.AutoSize = True
        Me.rightMarginLabel.BackColor = System.Drawing.Color.Transparent
        Me.rightMarginLabel.Dock = System.Windows.Forms.DockStyle.Right
        Me.rightMarginLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rightMarginLabel.Location = New System.Drawing.Point(1161, 47)
        Me.rightMarginLabel.Name = "rightMarginLabel"
        Me.rightMarginLabel.Size = New System.Drawing.Size(39, 29)
        Me.rightMarginLabel.TabIndex = 10
        Me.rightMarginLabel.Text = "50"
        Me.rightMarginLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabControl
        '
        Me.tabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabControl.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.tabControl.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.tabControl.ForeColor = System.Drawing.Color.White
        Me.tabControl.Location = New System.Drawing.Point(89, 202)
        Me.tabControl.Name = "tabControl"
        Me.tabControl.SelectedIndex = 0
        Me.tabControl.Size = New System.Drawing.Size(1022, 443)
        Me.tabControl.TabIndex = 0
        '
        'MainForm
        '
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(25, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1200, 800)
        Me.Controls.Add(Me.tabControl)
        Me.Controls.Add(Me.rulerPanelBottom)
        Me.Controls.Add(Me.bottomMarginTrackBar)
        Me.Controls.Add(Me.bottomMarginLabel)
        Me.Controls.Add(Me.rulerPanel)
        Me.Controls.Add(Me.topMarginTrackBar)
        Me.Controls.Add(Me.topMarginLabel)
        Me.Controls.Add(Me.leftMarginTrackBar)
        Me.Controls.Add(Me.leftMarginLabel)
        Me.Controls.Add(Me.rightMarginTrackBar)
        Me.Controls.Add(Me.rightMarginLabel)
        Me.Controls.Add(Me.toolStrip)
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LanvoRia Pro"
        Me.toolStrip.ResumeLayout(False)
        Me.toolStrip.PerformLayout()
        CType(Me.leftMarginTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rightMarginTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.topMarginTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bottomMarginTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents toolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents fileDropDown As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents insertDropDown As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents toolsDropDown As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents newButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents openButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents saveButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents saveAsButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents printButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents columnsButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents insertTableButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents insertImageButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents encryptButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents decryptButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents undoButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents redoButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents fontCombo As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents fontSizeCombo As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents styleCombo As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents colorButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents alignLeftButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents alignCenterButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents alignRightButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents bulletButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents numberButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents aboutButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents rulerPanel As Panel
    Friend WithEvents rulerPanelBottom As Panel
    Friend WithEvents leftMarginTrackBar As TrackBar
    Friend WithEvents rightMarginTrackBar As TrackBar
    Friend WithEvents topMarginTrackBar As TrackBar
    Friend WithEvents bottomMarginTrackBar As TrackBar
    Friend WithEvents topMarginLabel As Label
    Friend WithEvents bottomMarginLabel As Label
    Friend WithEvents leftMarginLabel As Label
    Friend WithEvents rightMarginLabel As Label
    Friend WithEvents tabControl As TabControl
    Friend WithEvents licenseManagerButton As ToolStripButton
End Class
