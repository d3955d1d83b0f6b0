<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WADctlValueHelpDisplay
    Inherits com.sap.bi.et.wad.ui.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents dtgValues As com.sap.bi.et.wad.ui.Forms.DataGrid
    Friend WithEvents dstFriend As com.sap.bi.et.wad.ui.Forms.DataGridTableStyle
    Friend WithEvents dcoProperty As com.sap.bi.et.wad.ui.Forms.DataGridTextBoxColumn
    Friend WithEvents dcoValue As com.sap.bi.et.wad.ui.Forms.DataGridTextBoxColumn
    Friend WithEvents txtPropertyName As com.sap.bi.et.wad.ui.Forms.TextBox
    Friend WithEvents dtvValues As System.Data.DataView
    Friend WithEvents btnSet As com.sap.bi.et.wad.ui.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel2 As com.sap.bi.et.wad.ui.Forms.Panel
    Friend WithEvents KeyValue1 As KeyValue
    Friend WithEvents Panel1 As com.sap.bi.et.wad.ui.Forms.Panel
    Friend WithEvents btnOK As com.sap.bi.et.wad.ui.Forms.Button
    Friend WithEvents btnCancel As com.sap.bi.et.wad.ui.Forms.Button
    Friend WithEvents ctlMessages As WADctlMessageDisplay

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.dtgValues = New com.sap.bi.et.wad.ui.Forms.DataGrid()
        Me.dtvValues = New System.Data.DataView()
        Me.KeyValue1 = New KeyValue()
        Me.dstFriend = New com.sap.bi.et.wad.ui.Forms.DataGridTableStyle()
        Me.dcoProperty = New com.sap.bi.et.wad.ui.Forms.DataGridTextBoxColumn()
        Me.dcoValue = New com.sap.bi.et.wad.ui.Forms.DataGridTextBoxColumn()
        Me.txtPropertyName = New com.sap.bi.et.wad.ui.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel2 = New com.sap.bi.et.wad.ui.Forms.Panel()
        Me.Panel1 = New com.sap.bi.et.wad.ui.Forms.Panel()
        Me.btnCancel = New com.sap.bi.et.wad.ui.Forms.Button()
        Me.btnOK = New com.sap.bi.et.wad.ui.Forms.Button()
        Me.ctlMessages = New WADctlMessageDisplay()
        CType(Me.dtgValues, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtvValues, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KeyValue1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dtgValues
        '
        Me.dtgValues.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtgValues.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dtgValues.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dtgValues.CaptionVisible = False
        Me.dtgValues.DataMember = ""
        Me.dtgValues.DataSource = Me.dtvValues
        Me.dtgValues.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dtgValues.Location = New System.Drawing.Point(10, 10)
        Me.dtgValues.Name = "dtgValues"
        Me.dtgValues.ReadOnly = True
        Me.dtgValues.RowHeaderWidth = 15
        Me.dtgValues.Size = New System.Drawing.Size(655, 250)
        Me.dtgValues.TabIndex = 5
        Me.dtgValues.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.dstFriend})
        '
        'dtvValues
        '
        Me.dtvValues.AllowNew = False
        Me.dtvValues.Table = Me.KeyValue1.DTSKeyValue
        '
        'KeyValue1
        '
        Me.KeyValue1.DataSetName = "KeyValue"
        Me.KeyValue1.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'dstFriend
        '
        Me.dstFriend.AlternatingBackColor = System.Drawing.SystemColors.Info
        Me.dstFriend.DataGrid = Me.dtgValues
        Me.dstFriend.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.dcoProperty, Me.dcoValue})
        Me.dstFriend.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dstFriend.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dstFriend.MappingName = "DTSKeyValue"
        Me.dstFriend.PreferredRowHeight = 12
        Me.dstFriend.ReadOnly = True
        Me.dstFriend.RowHeaderWidth = 15
        '
        'dcoProperty
        '
        Me.dcoProperty.Format = ""
        Me.dcoProperty.FormatInfo = Nothing
        Me.dcoProperty.HeaderText = "Key"
        Me.dcoProperty.MappingName = "KEY"
        Me.dcoProperty.ReadOnly = True
        Me.dcoProperty.Width = 210
        '
        'dcoValue
        '
        Me.dcoValue.Format = ""
        Me.dcoValue.FormatInfo = Nothing
        Me.dcoValue.HeaderText = "Value"
        Me.dcoValue.MappingName = "VALUE"
        Me.dcoValue.Width = 400
        '
        'txtPropertyName
        '
        Me.txtPropertyName.BackColor = System.Drawing.SystemColors.Info
        Me.txtPropertyName.Location = New System.Drawing.Point(15, 10)
        Me.txtPropertyName.Name = "txtPropertyName"
        Me.txtPropertyName.Size = New System.Drawing.Size(215, 20)
        Me.txtPropertyName.TabIndex = 7
        Me.txtPropertyName.Text = "*"
        Me.txtPropertyName.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Location = New System.Drawing.Point(-1, -1)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(681, 41)
        Me.Panel2.TabIndex = 15
        Me.Panel2.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Location = New System.Drawing.Point(-1, 265)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(681, 45)
        Me.Panel1.TabIndex = 16
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Office2007
        Me.btnCancel.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(570, 10)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 22)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyle = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Office2007
        Me.btnOK.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(470, 10)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(90, 22)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyle = False
        '
        'ctlMessages
        '
        Me.ctlMessages.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ctlMessages.Location = New System.Drawing.Point(0, 318)
        Me.ctlMessages.Name = "ctlMessages"
        Me.ctlMessages.Size = New System.Drawing.Size(675, 72)
        Me.ctlMessages.TabIndex = 2
        '
        'WADctlValueHelpDisplay
        '
        Me.Controls.Add(Me.ctlMessages)
        Me.Controls.Add(Me.dtgValues)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.txtPropertyName)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "WADctlValueHelpDisplay"
        Me.Size = New System.Drawing.Size(675, 305)
        CType(Me.dtgValues, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtvValues, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KeyValue1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
