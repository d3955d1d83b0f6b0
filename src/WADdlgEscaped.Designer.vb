Partial Class WADdlgEscaped
    Inherits com.sap.bi.et.wad.ui.Forms.Form

    Friend WithEvents btnCancel As com.sap.bi.et.wad.ui.Forms.Button
    Friend WithEvents btnOK As com.sap.bi.et.wad.ui.Forms.Button
    Friend WithEvents btnHelp As com.sap.bi.et.wad.ui.Forms.Button
    Friend WithEvents btnCreateWithWizard As com.sap.bi.et.wad.ui.Forms.Button
    Friend WithEvents txtOrig As com.sap.bi.et.wad.ui.Forms.TextBox
    Friend WithEvents ToolTip1 As ToolTip
    Private components As System.ComponentModel.IContainer

    Friend WithEvents grpTextEdit As com.sap.bi.et.wad.ui.Forms.GroupBox
    Friend WithEvents pnlTop As com.sap.bi.et.wad.ui.Forms.Panel
    Friend WithEvents txtTopName As com.sap.bi.et.wad.ui.Forms.AccessibleLabel
    Friend WithEvents txtTopDescription As com.sap.bi.et.wad.ui.Forms.AccessibleLabel
    Friend WithEvents pctTopLogo As com.sap.bi.et.wad.ui.Forms.PictureBox
    Friend WithEvents pnlBottom As com.sap.bi.et.wad.ui.Forms.Panel
    Friend WithEvents txtContent As com.sap.bi.et.wad.ui.Forms.TextBox

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(WADdlgEscaped))
        Me.btnOK = New com.sap.bi.et.wad.ui.Forms.Button()
        Me.btnCancel = New com.sap.bi.et.wad.ui.Forms.Button()
        Me.btnHelp = New com.sap.bi.et.wad.ui.Forms.Button()
        Me.txtOrig = New com.sap.bi.et.wad.ui.Forms.TextBox()
        Me.txtContent = New com.sap.bi.et.wad.ui.Forms.TextBox()
        Me.ToolTip1 = New ToolTip(Me.components)
        Me.grpTextEdit = New com.sap.bi.et.wad.ui.Forms.GroupBox()
        Me.pnlBottom = New com.sap.bi.et.wad.ui.Forms.Panel()
        Me.btnCreateWithWizard = New com.sap.bi.et.wad.ui.Forms.Button()
        Me.pnlTop = New com.sap.bi.et.wad.ui.Forms.Panel()
        Me.txtTopName = New com.sap.bi.et.wad.ui.Forms.AccessibleLabel()
        Me.txtTopDescription = New com.sap.bi.et.wad.ui.Forms.AccessibleLabel()
        Me.pctTopLogo = New com.sap.bi.et.wad.ui.Forms.PictureBox()
        Me.grpTextEdit.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.btnOK.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Office2007
        Me.btnOK.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnOK.DialogResult = DialogResult.OK
        Me.btnOK.FlatStyle = FlatStyle.System
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(483, 10)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(90, 22)
        Me.btnOK.TabIndex = 90200
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyle = False
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.btnCancel.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Office2007
        Me.btnCancel.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnCancel.DialogResult = DialogResult.Cancel
        Me.btnCancel.FlatStyle = FlatStyle.System
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(588, 10)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 22)
        Me.btnCancel.TabIndex = 90300
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyle = False
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.btnHelp.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Office2007
        Me.btnHelp.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnHelp.FlatStyle = FlatStyle.System
        Me.btnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHelp.Location = New System.Drawing.Point(15, 10)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(80, 22)
        Me.btnHelp.TabIndex = 90100
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyle = False
        Me.btnHelp.Visible = False
        '
        'txtOrig
        '
        Me.txtOrig.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.txtOrig.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.txtOrig.BorderStyle = BorderStyle.FixedSingle
        Me.txtOrig.Location = New System.Drawing.Point(10, 20)
        Me.txtOrig.Multiline = True
        Me.txtOrig.Name = "txtOrig"
        Me.txtOrig.ReadOnly = True
        Me.txtOrig.ScrollBars = ScrollBars.Vertical
        Me.txtOrig.Size = New System.Drawing.Size(650, 415)
        Me.txtOrig.TabIndex = 30100
        Me.txtOrig.Text = ""
        '
        'txtContent
        '
        Me.txtContent.AcceptsReturn = True
        Me.txtContent.AcceptsTab = True
        Me.txtContent.AllowDrop = True
        Me.txtContent.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.txtContent.BackColor = System.Drawing.Color.White
        Me.txtContent.BorderStyle = BorderStyle.FixedSingle
        Me.txtContent.Location = New System.Drawing.Point(10, 20)
        Me.txtContent.Multiline = True
        Me.txtContent.Name = "txtContent"
        Me.txtContent.ScrollBars = ScrollBars.Vertical
        Me.txtContent.Size = New System.Drawing.Size(650, 415)
        Me.txtContent.TabIndex = 30200
        Me.txtContent.Text = ""
        '
        'ToolTip1
        '
        '
        'grpTextEdit
        '
        Me.grpTextEdit.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.grpTextEdit.Controls.Add(Me.txtContent)
        Me.grpTextEdit.Controls.Add(Me.txtOrig)
        Me.grpTextEdit.FlatStyle = FlatStyle.System
        Me.grpTextEdit.Location = New System.Drawing.Point(10, 80)
        Me.grpTextEdit.Name = "grpTextEdit"
        Me.grpTextEdit.Size = New System.Drawing.Size(670, 445)
        Me.grpTextEdit.TabIndex = 30000
        Me.grpTextEdit.TabStop = False
        Me.grpTextEdit.Text = "Script"
        '
        'pnlBottom
        '
        Me.pnlBottom.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.pnlBottom.BorderStyle = BorderStyle.FixedSingle
        Me.pnlBottom.Controls.Add(Me.btnCreateWithWizard)
        Me.pnlBottom.Controls.Add(Me.btnHelp)
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Location = New System.Drawing.Point(-1, 535)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(700, 55)
        Me.pnlBottom.TabIndex = 30
        '
        'btnCreateWithWizard
        '
        Me.btnCreateWithWizard.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.btnCreateWithWizard.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Office2007
        Me.btnCreateWithWizard.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnCreateWithWizard.FlatStyle = FlatStyle.System
        Me.btnCreateWithWizard.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCreateWithWizard.Location = New System.Drawing.Point(335, 10)
        Me.btnCreateWithWizard.Name = "btnCreateWithWizard"
        Me.btnCreateWithWizard.Size = New System.Drawing.Size(130, 22)
        Me.btnCreateWithWizard.TabIndex = 90301
        Me.btnCreateWithWizard.Text = "Create with Wizard"
        Me.btnCreateWithWizard.UseVisualStyle = False
        '
        'pnlTop
        '
        Me.pnlTop.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.pnlTop.BackColor = System.Drawing.SystemColors.Window
        Me.pnlTop.BorderStyle = BorderStyle.FixedSingle
        Me.pnlTop.Controls.Add(Me.txtTopName)
        Me.pnlTop.Controls.Add(Me.txtTopDescription)
        Me.pnlTop.Controls.Add(Me.pctTopLogo)
        Me.pnlTop.Location = New System.Drawing.Point(-1, -1)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(694, 70)
        Me.pnlTop.TabIndex = 0
        '
        'txtTopName
        '
        Me.txtTopName.BackColor = System.Drawing.SystemColors.Window
        Me.txtTopName.Cursor = Cursors.Arrow
        Me.txtTopName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopName.Location = New System.Drawing.Point(20, 5)
        Me.txtTopName.Name = "txtTopName"
        Me.txtTopName.Size = New System.Drawing.Size(615, 20)
        Me.txtTopName.TabIndex = 9100
        Me.txtTopName.TabStop = True
        Me.txtTopName.Text = "Edit Script"
        '
        'txtTopDescription
        '
        Me.txtTopDescription.BackColor = System.Drawing.SystemColors.Window
        Me.txtTopDescription.Cursor = Cursors.Arrow
        Me.txtTopDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopDescription.Location = New System.Drawing.Point(40, 25)
        Me.txtTopDescription.Name = "txtTopDescription"
        Me.txtTopDescription.Size = New System.Drawing.Size(595, 45)
        Me.txtTopDescription.TabIndex = 9200
        Me.txtTopDescription.TabStop = True
        Me.txtTopDescription.Text = "Edit the script text and confirm your changes or cancel. You can also paste code" &
" into the control."
        '
        'pctTopLogo
        '
        Me.pctTopLogo.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.pctTopLogo.BackColor = System.Drawing.Color.Transparent
        Me.pctTopLogo.Image = CType(resources.GetObject("pctTopLogo.Image"), System.Drawing.Image)
        Me.pctTopLogo.Location = New System.Drawing.Point(641, 14)
        Me.pctTopLogo.Name = "pctTopLogo"
        Me.pctTopLogo.Size = New System.Drawing.Size(32, 32)
        Me.pctTopLogo.SizeMode = PictureBoxSizeMode.StretchImage
        Me.pctTopLogo.TabIndex = 0
        Me.pctTopLogo.TabStop = False
        '
        'WADdlgEscaped
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(692, 576)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.grpTextEdit)
        Me.Controls.Add(Me.pnlTop)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "WADdlgEscaped"
        Me.Text = "Script Editing"
        Me.grpTextEdit.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
