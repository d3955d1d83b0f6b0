Partial Class WADdlgNewTemplate
    Inherits com.sap.bi.et.wad.ui.Forms.Form

#Region "Component Designer generated code"

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    Public WithEvents ValuesConfigurablePane As WADctlValuesConfigurable

    Friend WithEvents ctlSelectLayout As WADctlSelectNewTemplate
    Friend WithEvents btnCancel As com.sap.bi.et.wad.ui.Forms.Button
    Friend WithEvents MenuItem1 As com.sap.bi.et.wad.ui.Forms.MenuItem
    Friend WithEvents MenuItem2 As com.sap.bi.et.wad.ui.Forms.MenuItem
    Friend WithEvents MenuItem3 As com.sap.bi.et.wad.ui.Forms.MenuItem
    Friend WithEvents MenuItem4 As com.sap.bi.et.wad.ui.Forms.MenuItem
    Friend WithEvents MenuItem5 As com.sap.bi.et.wad.ui.Forms.MenuItem
    Friend WithEvents MenuItem6 As com.sap.bi.et.wad.ui.Forms.MenuItem
    Friend WithEvents MenuItem7 As com.sap.bi.et.wad.ui.Forms.MenuItem
    Friend WithEvents pnlBottom As com.sap.bi.et.wad.ui.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnOK As com.sap.bi.et.wad.ui.Forms.Button
    Friend WithEvents chkSkipFuture As com.sap.bi.et.wad.ui.Forms.CheckBox
    Friend WithEvents btnBlankTemplate As com.sap.bi.et.wad.ui.Forms.Button
    Friend WithEvents pnlTop As com.sap.bi.et.wad.ui.Forms.Panel
    Friend WithEvents pctTopLogo As com.sap.bi.et.wad.ui.Forms.PictureBox
    Friend WithEvents txtTopName As com.sap.bi.et.wad.ui.Forms.AccessibleLabel
    Friend WithEvents txtTopDescription As com.sap.bi.et.wad.ui.Forms.AccessibleLabel
#End Region

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(WADdlgNewTemplate))
        Me.btnCancel = New com.sap.bi.et.wad.ui.Forms.Button
        Me.ctlSelectLayout = New WADctlSelectNewTemplate
        Me.pnlBottom = New com.sap.bi.et.wad.ui.Forms.Panel
        Me.btnBlankTemplate = New com.sap.bi.et.wad.ui.Forms.Button
        Me.chkSkipFuture = New com.sap.bi.et.wad.ui.Forms.CheckBox
        Me.btnOK = New com.sap.bi.et.wad.ui.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlTop = New com.sap.bi.et.wad.ui.Forms.Panel
        Me.pctTopLogo = New com.sap.bi.et.wad.ui.Forms.PictureBox
        Me.txtTopName = New com.sap.bi.et.wad.ui.Forms.AccessibleLabel
        Me.txtTopDescription = New com.sap.bi.et.wad.ui.Forms.AccessibleLabel
        Me.pnlBottom.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.btnCancel.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Office2000
        Me.btnCancel.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(590, 10)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 22)
        Me.btnCancel.TabIndex = 35
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyle = False
        '
        'ctlSelectLayout
        '
        Me.ctlSelectLayout.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ctlSelectLayout.BackColor = System.Drawing.SystemColors.Control
        Me.ctlSelectLayout.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctlSelectLayout.LoadLeafImages = True
        Me.ctlSelectLayout.Location = New System.Drawing.Point(5, 75)
        Me.ctlSelectLayout.Name = "ctlSelectLayout"
        Me.ctlSelectLayout.RegKey = Nothing
        Me.ctlSelectLayout.Size = New System.Drawing.Size(680, 455)
        Me.ctlSelectLayout.TabIndex = 3
        '
        'pnlBottom
        '
        Me.pnlBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottom.Controls.Add(Me.btnBlankTemplate)
        Me.pnlBottom.Controls.Add(Me.chkSkipFuture)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Location = New System.Drawing.Point(-1, 532)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(694, 40)
        Me.pnlBottom.TabIndex = 8
        '
        'btnBlankTemplate
        '
        Me.btnBlankTemplate.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.btnBlankTemplate.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Office2000
        Me.btnBlankTemplate.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnBlankTemplate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBlankTemplate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBlankTemplate.Location = New System.Drawing.Point(360, 10)
        Me.btnBlankTemplate.Name = "btnBlankTemplate"
        Me.btnBlankTemplate.Size = New System.Drawing.Size(120, 22)
        Me.btnBlankTemplate.TabIndex = 37
        Me.btnBlankTemplate.Text = "Blank Template"
        Me.ToolTip1.SetToolTip(Me.btnBlankTemplate, "Start with blank Template")
        Me.btnBlankTemplate.UseVisualStyle = False
        '
        'chkSkipFuture
        '
        Me.chkSkipFuture.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSkipFuture.Location = New System.Drawing.Point(10, 10)
        Me.chkSkipFuture.Name = "chkSkipFuture"
        Me.chkSkipFuture.Size = New System.Drawing.Size(176, 16)
        Me.chkSkipFuture.TabIndex = 36
        Me.chkSkipFuture.Text = "Skip this form in the future"
        Me.chkSkipFuture.Visible = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.btnOK.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Office2000
        Me.btnOK.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnOK.Enabled = False
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(490, 10)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(90, 22)
        Me.btnOK.TabIndex = 34
        Me.btnOK.Text = "OK"
        Me.ToolTip1.SetToolTip(Me.btnOK, "Create the selected Pattern")
        Me.btnOK.UseVisualStyle = False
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
        Me.pctTopLogo.Image = CType(resources.GetObject("pctTopLogo.Image"), System.Drawing.Image)
        Me.pctTopLogo.Location = New System.Drawing.Point(641, 14)
        Me.pctTopLogo.Name = "pctTopLogo"
        Me.pctTopLogo.Size = New System.Drawing.Size(32, 32)
        Me.pctTopLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pctTopLogo.TabIndex = 0
        Me.pctTopLogo.TabStop = False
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
        Me.txtTopName.Text = "Create new Web Template or Pattern"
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
        Me.txtTopDescription.Text = "Select a Pattern or Web Template. Patterns can be customized with Pattern Wizard," & _
            " Web Templates can be edited directly in Web Application Designer."
        '
        'WADdlgNewTemplate
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(690, 569)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.ctlSelectLayout)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "WADdlgNewTemplate"
        Me.Text = "New Web Template"
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
