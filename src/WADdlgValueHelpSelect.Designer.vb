<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WADdlgValueHelpSelect
    Inherits com.sap.bi.et.wad.ui.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ctlValueHelp As WADctlValueHelpDisplay
    Friend WithEvents ctlResUnavail As WADctlF4ServerHelpUnavailable
    Friend WithEvents pnlNormal As System.Windows.Forms.Panel
    Friend WithEvents rdbtnCustom As System.Windows.Forms.RadioButton
    Friend WithEvents txtCustomValue As System.Windows.Forms.TextBox
    Friend WithEvents rdbtnDefault As System.Windows.Forms.RadioButton
    Friend WithEvents rdbtnValuehelp As System.Windows.Forms.RadioButton
    Friend WithEvents pnlValHlp As System.Windows.Forms.Panel
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As ui.Forms.Panel
    Friend WithEvents txtTopName As ui.Forms.AccessibleLabel
    Friend WithEvents txtTopDescription As ui.Forms.AccessibleLabel
    Friend WithEvents pctTopLogo As ui.Forms.PictureBox
    Friend WithEvents pnlTopLine As System.Windows.Forms.Panel
    Friend WithEvents pnlRightLine As System.Windows.Forms.Panel
    Friend WithEvents pnlButtonContent As System.Windows.Forms.Panel
    Friend WithEvents pnlButtonContentOver As System.Windows.Forms.Panel
    Friend WithEvents pnlLeftLine As System.Windows.Forms.Panel
    Friend WithEvents pnlTopBorderLine As System.Windows.Forms.Panel
    Friend WithEvents pnlLeftBorder As System.Windows.Forms.Panel
    Friend WithEvents WaDctlF4ServerHelpUnavailable1 As WADctlF4ServerHelpUnavailable

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(WADdlgValueHelpSelect))
        Me.ctlValueHelp = New WADctlValueHelpDisplay
        Me.ctlResUnavail = New WADctlF4ServerHelpUnavailable
        Me.pnlNormal = New System.Windows.Forms.Panel
        Me.pnlValHlp = New System.Windows.Forms.Panel
        Me.pnlButtonContentOver = New System.Windows.Forms.Panel
        Me.pnlButtonContent = New System.Windows.Forms.Panel
        Me.pnlButtons = New System.Windows.Forms.Panel
        Me.txtCustomValue = New System.Windows.Forms.TextBox
        Me.rdbtnCustom = New System.Windows.Forms.RadioButton
        Me.rdbtnDefault = New System.Windows.Forms.RadioButton
        Me.rdbtnValuehelp = New System.Windows.Forms.RadioButton
        Me.pnlLeftBorder = New System.Windows.Forms.Panel
        Me.pnlRightLine = New System.Windows.Forms.Panel
        Me.pnlLeftLine = New System.Windows.Forms.Panel
        Me.pnlTopLine = New System.Windows.Forms.Panel
        Me.WaDctlF4ServerHelpUnavailable1 = New WADctlF4ServerHelpUnavailable
        Me.pnlTop = New com.sap.bi.et.wad.ui.Forms.Panel
        Me.pnlTopBorderLine = New System.Windows.Forms.Panel
        Me.txtTopName = New com.sap.bi.et.wad.ui.Forms.AccessibleLabel
        Me.txtTopDescription = New com.sap.bi.et.wad.ui.Forms.AccessibleLabel
        Me.pctTopLogo = New com.sap.bi.et.wad.ui.Forms.PictureBox
        Me.pnlNormal.SuspendLayout()
        Me.pnlValHlp.SuspendLayout()
        Me.pnlButtonContentOver.SuspendLayout()
        Me.pnlButtonContent.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlValueHelp
        '
        Me.ctlValueHelp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlValueHelp.Location = New System.Drawing.Point(0, 0)
        Me.ctlValueHelp.Name = "ctlValueHelp"
        Me.ctlValueHelp.Size = New System.Drawing.Size(690, 351)
        Me.ctlValueHelp.TabIndex = 6
        '
        'ctlResUnavail
        '
        Me.ctlResUnavail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlResUnavail.Location = New System.Drawing.Point(0, 85)
        Me.ctlResUnavail.Name = "ctlResUnavail"
        Me.ctlResUnavail.Size = New System.Drawing.Size(690, 266)
        Me.ctlResUnavail.TabIndex = 0
        '
        'pnlNormal
        '
        Me.pnlNormal.Controls.Add(Me.pnlValHlp)
        Me.pnlNormal.Controls.Add(Me.pnlTop)
        Me.pnlNormal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNormal.Location = New System.Drawing.Point(0, 0)
        Me.pnlNormal.Name = "pnlNormal"
        Me.pnlNormal.Size = New System.Drawing.Size(690, 421)
        Me.pnlNormal.TabIndex = 1
        '
        'pnlValHlp
        '
        Me.pnlValHlp.Controls.Add(Me.ctlValueHelp)
        Me.pnlValHlp.Controls.Add(Me.ctlResUnavail)
        Me.pnlValHlp.Controls.Add(Me.pnlButtonContentOver)
        Me.pnlValHlp.Controls.Add(Me.WaDctlF4ServerHelpUnavailable1)
        Me.pnlValHlp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlValHlp.Location = New System.Drawing.Point(0, 70)
        Me.pnlValHlp.Name = "pnlValHlp"
        Me.pnlValHlp.Size = New System.Drawing.Size(690, 351)
        Me.pnlValHlp.TabIndex = 7
        '
        'pnlButtonContentOver
        '
        Me.pnlButtonContentOver.BackColor = System.Drawing.SystemColors.Control
        Me.pnlButtonContentOver.Controls.Add(Me.pnlButtonContent)
        Me.pnlButtonContentOver.Controls.Add(Me.pnlRightLine)
        Me.pnlButtonContentOver.Controls.Add(Me.pnlLeftLine)
        Me.pnlButtonContentOver.Controls.Add(Me.pnlTopLine)
        Me.pnlButtonContentOver.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlButtonContentOver.Location = New System.Drawing.Point(0, 0)
        Me.pnlButtonContentOver.Name = "pnlButtonContentOver"
        Me.pnlButtonContentOver.Size = New System.Drawing.Size(690, 85)
        Me.pnlButtonContentOver.TabIndex = 5
        '
        'pnlButtonContent
        '
        Me.pnlButtonContent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlButtonContent.Controls.Add(Me.pnlButtons)
        Me.pnlButtonContent.Controls.Add(Me.pnlLeftBorder)
        Me.pnlButtonContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlButtonContent.Location = New System.Drawing.Point(10, 10)
        Me.pnlButtonContent.Name = "pnlButtonContent"
        Me.pnlButtonContent.Size = New System.Drawing.Size(670, 75)
        Me.pnlButtonContent.TabIndex = 5
        '
        'pnlButtons
        '
        Me.pnlButtons.BackColor = System.Drawing.SystemColors.Window
        Me.pnlButtons.Controls.Add(Me.txtCustomValue)
        Me.pnlButtons.Controls.Add(Me.rdbtnCustom)
        Me.pnlButtons.Controls.Add(Me.rdbtnDefault)
        Me.pnlButtons.Controls.Add(Me.rdbtnValuehelp)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlButtons.Location = New System.Drawing.Point(10, 0)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(670, 73)
        Me.pnlButtons.TabIndex = 7
        '
        'txtCustomValue
        '
        Me.txtCustomValue.Dock = System.Windows.Forms.DockStyle.Left
        Me.txtCustomValue.Location = New System.Drawing.Point(165, 25)
        Me.txtCustomValue.Name = "txtCustomValue"
        Me.txtCustomValue.Size = New System.Drawing.Size(300, 20)
        Me.txtCustomValue.TabIndex = 3
        Me.txtCustomValue.Text = ""
        '
        'rdbtnCustom
        '
        Me.rdbtnCustom.Dock = System.Windows.Forms.DockStyle.Left
        Me.rdbtnCustom.Location = New System.Drawing.Point(0, 25)
        Me.rdbtnCustom.Name = "rdbtnCustom"
        Me.rdbtnCustom.Size = New System.Drawing.Size(165, 23)
        Me.rdbtnCustom.TabIndex = 1
        Me.rdbtnCustom.Text = "Custom Value"
        '
        'rdbtnDefault
        '
        Me.rdbtnDefault.Dock = System.Windows.Forms.DockStyle.Top
        Me.rdbtnDefault.Location = New System.Drawing.Point(0, 0)
        Me.rdbtnDefault.Name = "rdbtnDefault"
        Me.rdbtnDefault.Size = New System.Drawing.Size(670, 25)
        Me.rdbtnDefault.TabIndex = 0
        Me.rdbtnDefault.Text = "Default/Initial"
        '
        'rdbtnValuehelp
        '
        Me.rdbtnValuehelp.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.rdbtnValuehelp.Location = New System.Drawing.Point(0, 48)
        Me.rdbtnValuehelp.Name = "rdbtnValuehelp"
        Me.rdbtnValuehelp.Size = New System.Drawing.Size(670, 25)
        Me.rdbtnValuehelp.TabIndex = 4
        Me.rdbtnValuehelp.Text = "Valuehelp"
        '
        'pnlLeftBorder
        '
        Me.pnlLeftBorder.BackColor = System.Drawing.SystemColors.Window
        Me.pnlLeftBorder.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeftBorder.Location = New System.Drawing.Point(0, 0)
        Me.pnlLeftBorder.Name = "pnlLeftBorder"
        Me.pnlLeftBorder.Size = New System.Drawing.Size(10, 73)
        Me.pnlLeftBorder.TabIndex = 6
        '
        'pnlRightLine
        '
        Me.pnlRightLine.Dock = System.Windows.Forms.DockStyle.Right
        Me.pnlRightLine.Location = New System.Drawing.Point(680, 10)
        Me.pnlRightLine.Name = "pnlRightLine"
        Me.pnlRightLine.Size = New System.Drawing.Size(10, 75)
        Me.pnlRightLine.TabIndex = 5
        '
        'pnlLeftLine
        '
        Me.pnlLeftLine.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlLeftLine.Location = New System.Drawing.Point(0, 10)
        Me.pnlLeftLine.Name = "pnlLeftLine"
        Me.pnlLeftLine.Size = New System.Drawing.Size(10, 75)
        Me.pnlLeftLine.TabIndex = 6
        '
        'pnlTopLine
        '
        Me.pnlTopLine.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTopLine.Location = New System.Drawing.Point(0, 0)
        Me.pnlTopLine.Name = "pnlTopLine"
        Me.pnlTopLine.Size = New System.Drawing.Size(690, 10)
        Me.pnlTopLine.TabIndex = 5
        '
        'WaDctlF4ServerHelpUnavailable1
        '
        Me.WaDctlF4ServerHelpUnavailable1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WaDctlF4ServerHelpUnavailable1.Location = New System.Drawing.Point(0, 0)
        Me.WaDctlF4ServerHelpUnavailable1.Name = "WaDctlF4ServerHelpUnavailable1"
        Me.WaDctlF4ServerHelpUnavailable1.Size = New System.Drawing.Size(690, 351)
        Me.WaDctlF4ServerHelpUnavailable1.TabIndex = 0
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.SystemColors.Window
        Me.pnlTop.Controls.Add(Me.pnlTopBorderLine)
        Me.pnlTop.Controls.Add(Me.txtTopName)
        Me.pnlTop.Controls.Add(Me.txtTopDescription)
        Me.pnlTop.Controls.Add(Me.pctTopLogo)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(690, 70)
        Me.pnlTop.TabIndex = 0
        '
        'pnlTopBorderLine
        '
        Me.pnlTopBorderLine.BackColor = System.Drawing.Color.Black
        Me.pnlTopBorderLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTopBorderLine.Location = New System.Drawing.Point(0, 69)
        Me.pnlTopBorderLine.Name = "pnlTopBorderLine"
        Me.pnlTopBorderLine.Size = New System.Drawing.Size(690, 1)
        Me.pnlTopBorderLine.TabIndex = 10021
        '
        'txtTopName
        '
        Me.txtTopName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTopName.BackColor = System.Drawing.SystemColors.Window
        Me.txtTopName.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtTopName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopName.Location = New System.Drawing.Point(20, 5)
        Me.txtTopName.Name = "txtTopName"
        Me.txtTopName.Size = New System.Drawing.Size(610, 20)
        Me.txtTopName.TabIndex = 10010
        Me.txtTopName.TabStop = True
        Me.txtTopName.Text = "Command List"
        Me.txtTopName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTopDescription
        '
        Me.txtTopDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTopDescription.BackColor = System.Drawing.SystemColors.Window
        Me.txtTopDescription.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtTopDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopDescription.Location = New System.Drawing.Point(40, 25)
        Me.txtTopDescription.Name = "txtTopDescription"
        Me.txtTopDescription.Size = New System.Drawing.Size(593, 45)
        Me.txtTopDescription.TabIndex = 10020
        Me.txtTopDescription.TabStop = True
        Me.txtTopDescription.Text = "Edit your command sequence below ...Edit your command sequence below ... Edit your command sequence below ... Edit your command sequence below ... Edit your command sequence below ... Edit your command sequence below ... Edit your command sequence below ... Edit your command sequence below ... E"
        Me.txtTopDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pctTopLogo
        '
        Me.pctTopLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pctTopLogo.BackColor = System.Drawing.Color.Transparent
        Me.pctTopLogo.Image = CType(resources.GetObject("pctTopLogo.Image"), System.Drawing.Image)
        Me.pctTopLogo.Location = New System.Drawing.Point(639, 14)
        Me.pctTopLogo.Name = "pctTopLogo"
        Me.pctTopLogo.Size = New System.Drawing.Size(32, 32)
        Me.pctTopLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctTopLogo.TabIndex = 0
        Me.pctTopLogo.TabStop = False
        '
        'WADdlgValueHelpSelect
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(690, 421)
        Me.Controls.Add(Me.pnlNormal)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "WADdlgValueHelpSelect"
        Me.Text = "Value Help Selection"
        Me.pnlNormal.ResumeLayout(False)
        Me.pnlValHlp.ResumeLayout(False)
        Me.pnlButtonContentOver.ResumeLayout(False)
        Me.pnlButtonContent.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
