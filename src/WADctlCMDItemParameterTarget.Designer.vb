Partial Friend Class WADctlCMDItemParameterTarget
    Inherits com.sap.bi.et.wad.ui.Forms.UserControl

    Friend WithEvents cmbMItemType As com.sap.bi.et.wad.ui.Controls.BExComboBox
    Friend WithEvents cmdTargetControl As WADctlMDCommandTargetTable
    Friend WithEvents lblWebItemType As com.sap.bi.et.wad.ui.Forms.Label
    Friend WithEvents chkChangeWebItemType As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.cmbMItemType = New com.sap.bi.et.wad.ui.Controls.BExComboBox()
        Me.cmdTargetControl = New WADctlMDCommandTargetTable()
        Me.lblWebItemType = New com.sap.bi.et.wad.ui.Forms.Label()
        Me.chkChangeWebItemType = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'cmbMItemType
        '
        Me.cmbMItemType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbMItemType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMItemType.Location = New System.Drawing.Point(140, 5)
        Me.cmbMItemType.Name = "cmbMItemType"
        Me.cmbMItemType.Size = New System.Drawing.Size(247, 21)
        Me.cmbMItemType.TabIndex = 60020
        '
        'cmdTargetControl
        '
        Me.cmdTargetControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cmdTargetControl.BackColor = System.Drawing.Color.White
        Me.cmdTargetControl.Location = New System.Drawing.Point(0, 32)
        Me.cmdTargetControl.MDItemNode = Nothing
        Me.cmdTargetControl.Name = "cmdTargetControl"
        Me.cmdTargetControl.Size = New System.Drawing.Size(665, 325)
        Me.cmdTargetControl.TabIndex = 60030
        '
        'lblWebItemType
        '
        Me.lblWebItemType.Location = New System.Drawing.Point(5, 5)
        Me.lblWebItemType.Name = "lblWebItemType"
        Me.lblWebItemType.Size = New System.Drawing.Size(135, 21)
        Me.lblWebItemType.TabIndex = 60010
        Me.lblWebItemType.Text = "Web Item Type"
        Me.lblWebItemType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkChangeWebItemType
        '
        Me.chkChangeWebItemType.Location = New System.Drawing.Point(400, 5)
        Me.chkChangeWebItemType.Name = "chkChangeWebItemType"
        Me.chkChangeWebItemType.Size = New System.Drawing.Size(260, 24)
        Me.chkChangeWebItemType.TabIndex = 60031
        Me.chkChangeWebItemType.Text = "Change Object Type (default)"
        Me.chkChangeWebItemType.Checked = True
        '
        'WADctlCMDItemParameterTarget
        '
        Me.Controls.Add(Me.chkChangeWebItemType)
        Me.Controls.Add(Me.lblWebItemType)
        Me.Controls.Add(Me.cmdTargetControl)
        Me.Controls.Add(Me.cmbMItemType)
        Me.Name = "WADctlCMDItemParameterTarget"
        Me.Size = New System.Drawing.Size(665, 365)
        Me.ResumeLayout(False)

    End Sub

End Class
