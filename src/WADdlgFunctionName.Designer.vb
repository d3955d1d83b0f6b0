Option Strict On
Option Explicit On 
Partial Class WADdlgFunctionName
    Inherits com.sap.bi.et.wad.ui.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents btnCancel As com.sap.bi.et.wad.ui.Forms.Button
    Friend WithEvents btnOK As com.sap.bi.et.wad.ui.Forms.Button
    Friend WithEvents btnHelp As com.sap.bi.et.wad.ui.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(WADdlgFunctionName))
        Me.btnOK = New com.sap.bi.et.wad.ui.Forms.Button
        Me.btnCancel = New com.sap.bi.et.wad.ui.Forms.Button
        Me.btnHelp = New com.sap.bi.et.wad.ui.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlBottom = New com.sap.bi.et.wad.ui.Forms.Panel
        Me.btnEditScript = New com.sap.bi.et.wad.ui.Forms.Button
        Me.pnlTop = New com.sap.bi.et.wad.ui.Forms.Panel
        Me.txtTopName = New com.sap.bi.et.wad.ui.Forms.AccessibleLabel
        Me.txtTopDescription = New com.sap.bi.et.wad.ui.Forms.AccessibleLabel
        Me.grpTextEdit = New com.sap.bi.et.wad.ui.Forms.GroupBox
        Me.ddSelectFunction = New System.Windows.Forms.ComboBox
        Me.pctTopLogo = New com.sap.bi.et.wad.ui.Forms.PictureBox
        Me.pnlBottom.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.grpTextEdit.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Appearance = CType(1, Syncfusion.Windows.Forms.ButtonAppearance)
        Me.btnOK.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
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
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Appearance = CType(1, Syncfusion.Windows.Forms.ButtonAppearance)
        Me.btnCancel.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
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
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Appearance = CType(1, Syncfusion.Windows.Forms.ButtonAppearance)
        Me.btnHelp.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnHelp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHelp.Location = New System.Drawing.Point(15, 8)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(80, 22)
        Me.btnHelp.TabIndex = 90100
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyle = False
        Me.btnHelp.Visible = False
        '
        'pnlBottom
        '
        Me.pnlBottom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottom.Controls.Add(Me.btnHelp)
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Location = New System.Drawing.Point(-1, 180)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(700, 55)
        Me.pnlBottom.TabIndex = 30
        '
        'btnEditScript
        '
        Me.btnEditScript.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditScript.Appearance = CType(1, Syncfusion.Windows.Forms.ButtonAppearance)
        Me.btnEditScript.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnEditScript.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEditScript.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEditScript.Location = New System.Drawing.Point(524, 56)
        Me.btnEditScript.Name = "btnEditScript"
        Me.btnEditScript.Size = New System.Drawing.Size(130, 22)
        Me.btnEditScript.TabIndex = 90301
        Me.btnEditScript.Text = "Edit Script"
        Me.btnEditScript.UseVisualStyle = False
        '
        'pnlTop
        '
        Me.pnlTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTop.BackColor = System.Drawing.SystemColors.Window
        Me.pnlTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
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
        Me.txtTopName.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtTopName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopName.Location = New System.Drawing.Point(20, 5)
        Me.txtTopName.Name = "txtTopName"
        Me.txtTopName.Size = New System.Drawing.Size(615, 20)
        Me.txtTopName.TabIndex = 9100
        Me.txtTopName.TabStop = True
        Me.txtTopName.Text = "Choose Function"
        '
        'txtTopDescription
        '
        Me.txtTopDescription.BackColor = System.Drawing.SystemColors.Window
        Me.txtTopDescription.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtTopDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopDescription.Location = New System.Drawing.Point(40, 25)
        Me.txtTopDescription.Name = "txtTopDescription"
        Me.txtTopDescription.Size = New System.Drawing.Size(304, 45)
        Me.txtTopDescription.TabIndex = 9200
        Me.txtTopDescription.TabStop = True
        Me.txtTopDescription.Text = "Select a function name from the list to assign that function."
        '
        'grpTextEdit
        '
        Me.grpTextEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTextEdit.Controls.Add(Me.ddSelectFunction)
        Me.grpTextEdit.Controls.Add(Me.btnEditScript)
        Me.grpTextEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpTextEdit.Location = New System.Drawing.Point(10, 80)
        Me.grpTextEdit.Name = "grpTextEdit"
        Me.grpTextEdit.Size = New System.Drawing.Size(670, 90)
        Me.grpTextEdit.TabIndex = 30000
        Me.grpTextEdit.TabStop = False
        Me.grpTextEdit.Text = "Function Name"
        '
        'ddSelectFunction
        '
        Me.ddSelectFunction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ddSelectFunction.Location = New System.Drawing.Point(8, 24)
        Me.ddSelectFunction.Name = "ddSelectFunction"
        Me.ddSelectFunction.Size = New System.Drawing.Size(644, 21)
        Me.ddSelectFunction.TabIndex = 0
        '
        'pctTopLogo
        '
        Me.pctTopLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pctTopLogo.BackColor = System.Drawing.Color.Transparent
        Me.pctTopLogo.Image = CType(resources.GetObject("pctTopLogo.Image"), System.Drawing.Image)
        Me.pctTopLogo.Location = New System.Drawing.Point(641, 14)
        Me.pctTopLogo.Name = "pctTopLogo"
        Me.pctTopLogo.Size = New System.Drawing.Size(32, 32)
        Me.pctTopLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctTopLogo.TabIndex = 0
        Me.pctTopLogo.TabStop = False
        '
        'WADdlgFunctionName
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(692, 221)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.grpTextEdit)
        Me.Controls.Add(Me.pnlTop)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "WADdlgFunctionName"
        Me.Text = "Choose Function "
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.grpTextEdit.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

    Friend WithEvents pnlTop As com.sap.bi.et.wad.ui.Forms.Panel
    Friend WithEvents txtTopName As com.sap.bi.et.wad.ui.Forms.AccessibleLabel
    Friend WithEvents txtTopDescription As com.sap.bi.et.wad.ui.Forms.AccessibleLabel
    Friend WithEvents pnlBottom As com.sap.bi.et.wad.ui.Forms.Panel
    Friend WithEvents grpTextEdit As com.sap.bi.et.wad.ui.Forms.GroupBox
    Friend WithEvents btnEditScript As com.sap.bi.et.wad.ui.Forms.Button
    Friend WithEvents ddSelectFunction As System.Windows.Forms.ComboBox
    Friend WithEvents pctTopLogo As com.sap.bi.et.wad.ui.Forms.PictureBox
End Class
