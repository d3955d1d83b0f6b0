Option Strict Off
Option Explicit On
Partial Class WADdlgBICommandWizard
    Inherits com.sap.bi.et.wad.ui.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents btnNext As ui.Forms.Button
    Friend WithEvents btnCancel As ui.Forms.Button
    Friend WithEvents btnBack As ui.Forms.Button
    Friend WithEvents btnHelp As ui.Forms.Button
    Friend WithEvents ctlCommandTarget As WADctlCMDItemParameterTarget
    Friend WithEvents ctlCommandParameter As WADctlMDCommandParameterTable
    Private WithEvents ctlSelectCommand As WADctlSelectCommand
    Friend WithEvents btnNextCommand As ui.Forms.Button
    Friend WithEvents btnDelete As ui.Forms.Button
    Friend WithEvents pnlBottom As ui.Forms.Panel
    Friend WithEvents txtTopName As ui.Forms.AccessibleLabel
    Friend WithEvents pnlTop As ui.Forms.Panel
    Friend WithEvents txtTopDescription As ui.Forms.AccessibleLabel
    Friend WithEvents pctTopLogo As ui.Forms.PictureBox
    Friend WithEvents pnlObjectInfo As ui.Forms.Panel
    Friend WithEvents txtObjectInfo As ui.Forms.AccessibleLabel
    Friend WithEvents txtObjectLongText As ui.Forms.AccessibleLabel
    Friend WithEvents pctObjectLogo As ui.Forms.PictureBox
    Friend WithEvents pnlContent As ui.Forms.Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim rm As New Resources.ResourceManager(GetType(WADdlgBICommandWizard))
        Me.ctlSelectCommand = New WADctlSelectCommand()
        Me.btnNext = New ui.Forms.Button()
        Me.btnCancel = New ui.Forms.Button()
        Me.btnBack = New ui.Forms.Button()
        Me.btnHelp = New ui.Forms.Button()
        Me.ctlCommandTarget = New WADctlCMDItemParameterTarget()
        Me.ctlCommandParameter = New WADctlMDCommandParameterTable()
        Me.btnNextCommand = New ui.Forms.Button()
        Me.btnDelete = New ui.Forms.Button()
        Me.txtTopName = New ui.Forms.AccessibleLabel()
        Me.pnlTop = New ui.Forms.Panel()
        Me.pctTopLogo = New ui.Forms.PictureBox()
        Me.txtTopDescription = New ui.Forms.AccessibleLabel()
        Me.pnlBottom = New ui.Forms.Panel()
        Me.pnlObjectInfo = New ui.Forms.Panel()
        Me.txtObjectInfo = New ui.Forms.AccessibleLabel()
        Me.txtObjectLongText = New ui.Forms.AccessibleLabel()
        Me.pctObjectLogo = New ui.Forms.PictureBox()
        Me.pnlContent = New ui.Forms.Panel()
        Me.pnlTop.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.pnlObjectInfo.SuspendLayout()
        Me.pnlContent.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctlSelectCommand
        '
        Me.ctlSelectCommand.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlSelectCommand.BackColor = System.Drawing.SystemColors.Control
        Me.ctlSelectCommand.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlSelectCommand.LoadLeafImages = True
        Me.ctlSelectCommand.Location = New System.Drawing.Point(5, 75)
        Me.ctlSelectCommand.Name = "ctlSelectCommand"
        Me.ctlSelectCommand.RegKey = Nothing
        Me.ctlSelectCommand.Size = New System.Drawing.Size(680, 455)
        Me.ctlSelectCommand.TabIndex = 60010
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.Appearance = CType(1, Syncfusion.Windows.Forms.ButtonAppearance)
        Me.btnNext.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnNext.Enabled = False
        Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNext.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNext.IsMouseDown = False
        Me.btnNext.Location = New System.Drawing.Point(490, 10)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(90, 22)
        Me.btnNext.TabIndex = 90040
        Me.btnNext.Text = "Next"
        Me.btnNext.UseVisualStyle = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Appearance = CType(1, Syncfusion.Windows.Forms.ButtonAppearance)
        Me.btnCancel.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.IsMouseDown = False
        Me.btnCancel.Location = New System.Drawing.Point(590, 10)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 22)
        Me.btnCancel.TabIndex = 90050
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyle = False
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.Appearance = CType(1, Syncfusion.Windows.Forms.ButtonAppearance)
        Me.btnBack.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnBack.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBack.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBack.IsMouseDown = False
        Me.btnBack.Location = New System.Drawing.Point(390, 10)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(90, 22)
        Me.btnBack.TabIndex = 90030
        Me.btnBack.Text = "Back"
        Me.btnBack.UseVisualStyle = False
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Appearance = CType(1, Syncfusion.Windows.Forms.ButtonAppearance)
        Me.btnHelp.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnHelp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHelp.IsMouseDown = False
        Me.btnHelp.Location = New System.Drawing.Point(8, 542)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(80, 22)
        Me.btnHelp.TabIndex = 0
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyle = False
        Me.btnHelp.Visible = False
        '
        'ctlCommandTarget
        '
        Me.ctlCommandTarget.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlCommandTarget.AutoScroll = True
        Me.ctlCommandTarget.Location = New System.Drawing.Point(-1, -1)
        Me.ctlCommandTarget.MDItemNode = Nothing
        Me.ctlCommandTarget.Name = "ctlCommandTarget"
        Me.ctlCommandTarget.Size = New System.Drawing.Size(671, 370)
        Me.ctlCommandTarget.TabIndex = 49999
        '
        'ctlCommandParameter
        '
        Me.ctlCommandParameter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlCommandParameter.AutoScroll = True
        Me.ctlCommandParameter.BackColor = System.Drawing.Color.White
        Me.ctlCommandParameter.Location = New System.Drawing.Point(-1, -1)
        Me.ctlCommandParameter.MDItemNode = Nothing
        Me.ctlCommandParameter.Name = "ctlCommandParameter"
        Me.ctlCommandParameter.Size = New System.Drawing.Size(671, 370)
        Me.ctlCommandParameter.TabIndex = 40010
        Me.ctlCommandParameter.Visible = False
        '
        'btnNextCommand
        '
        Me.btnNextCommand.Appearance = CType(1, Syncfusion.Windows.Forms.ButtonAppearance)
        Me.btnNextCommand.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnNextCommand.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnNextCommand.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNextCommand.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNextCommand.IsMouseDown = False
        Me.btnNextCommand.Location = New System.Drawing.Point(110, 10)
        Me.btnNextCommand.Name = "btnNextCommand"
        Me.btnNextCommand.Size = New System.Drawing.Size(120, 22)
        Me.btnNextCommand.TabIndex = 90020
        Me.btnNextCommand.Text = "Next Command"
        Me.btnNextCommand.UseVisualStyle = False
        Me.btnNextCommand.Visible = False
        '
        'btnDelete
        '
        Me.btnDelete.Appearance = CType(1, Syncfusion.Windows.Forms.ButtonAppearance)
        Me.btnDelete.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnDelete.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDelete.IsMouseDown = False
        Me.btnDelete.Location = New System.Drawing.Point(10, 10)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(90, 22)
        Me.btnDelete.TabIndex = 90010
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyle = False
        Me.btnDelete.Visible = False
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
        Me.txtTopName.Size = New System.Drawing.Size(612, 20)
        Me.txtTopName.TabIndex = 10010
        Me.txtTopName.TabStop = True
        Me.txtTopName.Text = "Command Target Editing"
        Me.txtTopName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlTop
        '
        Me.pnlTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTop.BackColor = System.Drawing.SystemColors.Window
        Me.pnlTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTop.Controls.Add(Me.pctTopLogo)
        Me.pnlTop.Controls.Add(Me.txtTopName)
        Me.pnlTop.Controls.Add(Me.txtTopDescription)
        Me.pnlTop.Location = New System.Drawing.Point(-1, -1)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(694, 70)
        Me.pnlTop.TabIndex = 0
        '
        'pctTopLogo
        '
        Me.pctTopLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pctTopLogo.BackColor = System.Drawing.Color.Transparent
        Me.pctTopLogo.Image = CType(rm.GetObject("pctTopLogo.Image"), System.Drawing.Image)
        Me.pctTopLogo.Location = New System.Drawing.Point(641, 14)
        Me.pctTopLogo.Name = "pctTopLogo"
        Me.pctTopLogo.Size = New System.Drawing.Size(32, 32)
        Me.pctTopLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctTopLogo.TabIndex = 0
        Me.pctTopLogo.TabStop = False
        '
        'txtTopDescription
        '
        Me.txtTopDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTopDescription.BackColor = System.Drawing.SystemColors.Window
        Me.txtTopDescription.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtTopDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopDescription.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtTopDescription.Location = New System.Drawing.Point(40, 25)
        Me.txtTopDescription.Name = "txtTopDescription"
        Me.txtTopDescription.Size = New System.Drawing.Size(592, 42)
        Me.txtTopDescription.TabIndex = 10020
        Me.txtTopDescription.TabStop = True
        Me.txtTopDescription.Text = "Set the Target for the command... Set the Target for the command... Set the Target for the command... Set the Target for the command... Set the Target for the command... Set the Target for the command... Set the Target for the command..."
        Me.txtTopDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlBottom
        '
        Me.pnlBottom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottom.Controls.Add(Me.btnNextCommand)
        Me.pnlBottom.Controls.Add(Me.btnDelete)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Controls.Add(Me.btnBack)
        Me.pnlBottom.Controls.Add(Me.btnNext)
        Me.pnlBottom.Location = New System.Drawing.Point(-1, 532)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(694, 45)
        Me.pnlBottom.TabIndex = 90
        '
        'pnlObjectInfo
        '
        Me.pnlObjectInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlObjectInfo.BackColor = System.Drawing.SystemColors.Window
        Me.pnlObjectInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlObjectInfo.Controls.Add(Me.txtObjectInfo)
        Me.pnlObjectInfo.Controls.Add(Me.txtObjectLongText)
        Me.pnlObjectInfo.Controls.Add(Me.pctObjectLogo)
        Me.pnlObjectInfo.Location = New System.Drawing.Point(10, 75)
        Me.pnlObjectInfo.Name = "pnlObjectInfo"
        Me.pnlObjectInfo.Size = New System.Drawing.Size(670, 75)
        Me.pnlObjectInfo.TabIndex = 10
        '
        'txtObjectInfo
        '
        Me.txtObjectInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtObjectInfo.BackColor = System.Drawing.SystemColors.Window
        Me.txtObjectInfo.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtObjectInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtObjectInfo.Location = New System.Drawing.Point(50, 5)
        Me.txtObjectInfo.Name = "txtObjectInfo"
        Me.txtObjectInfo.Size = New System.Drawing.Size(608, 20)
        Me.txtObjectInfo.TabIndex = 20010
        Me.txtObjectInfo.TabStop = True
        Me.txtObjectInfo.Text = "Object Description (gy h)"
        Me.txtObjectInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtObjectLongText
        '
        Me.txtObjectLongText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtObjectLongText.BackColor = System.Drawing.SystemColors.Window
        Me.txtObjectLongText.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtObjectLongText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtObjectLongText.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtObjectLongText.Location = New System.Drawing.Point(60, 25)
        Me.txtObjectLongText.Name = "txtObjectLongText"
        Me.txtObjectLongText.Size = New System.Drawing.Size(598, 45)
        Me.txtObjectLongText.TabIndex = 20020
        Me.txtObjectLongText.TabStop = True
        Me.txtObjectLongText.Text = "Object Long Text ... Object Long Text ... Object Long Text ... Object Long Text ... Object Long Text ... Object Long Text ... Object Long Text ... Object Long Text ... "
        Me.txtObjectLongText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pctObjectLogo
        '
        Me.pctObjectLogo.BackColor = System.Drawing.SystemColors.Window
        Me.pctObjectLogo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctObjectLogo.Location = New System.Drawing.Point(8, 5)
        Me.pctObjectLogo.Name = "pctObjectLogo"
        Me.pctObjectLogo.Size = New System.Drawing.Size(32, 32)
        Me.pctObjectLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctObjectLogo.TabIndex = 0
        Me.pctObjectLogo.TabStop = False
        '
        'pnlContent
        '
        Me.pnlContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlContent.BackColor = System.Drawing.SystemColors.Window
        Me.pnlContent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlContent.Controls.Add(Me.ctlCommandParameter)
        Me.pnlContent.Controls.Add(Me.ctlCommandTarget)
        Me.pnlContent.Location = New System.Drawing.Point(10, 155)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(670, 370)
        Me.pnlContent.TabIndex = 0
        '
        'WADdlgBICommandWizard
        '
        Me.AcceptButton = Me.btnNext
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(692, 571)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.pnlContent)
        Me.Controls.Add(Me.pnlObjectInfo)
        Me.Controls.Add(Me.ctlSelectCommand)
        Me.Icon = CType(rm.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "WADdlgBICommandWizard"
        Me.Text = "Edit Command"
        Me.pnlTop.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlObjectInfo.ResumeLayout(False)
        Me.pnlContent.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
