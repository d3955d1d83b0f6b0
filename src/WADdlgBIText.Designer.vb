Partial Class WADdlgBIText
    Inherits ui.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Friend WithEvents btnCancel As ui.Forms.Button
    Friend WithEvents btnOK As ui.Forms.Button
    Friend WithEvents btnHelp As ui.Forms.Button
    Friend WithEvents btnRetrieve As ui.Forms.Button
    Friend WithEvents txtOrig As ui.Forms.TextBox
    Friend WithEvents btnNew As ui.Forms.Button
    Friend WithEvents btnChange As ui.Forms.Button
    Friend WithEvents btnSave As ui.Forms.Button
    Friend WithEvents rbnTemplateText As ui.Forms.RadioButton
    Friend WithEvents rbnReportText As ui.Forms.RadioButton
    Friend WithEvents rbnDirectText As ui.Forms.RadioButton
    Friend WithEvents txtDirect As ui.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private components As System.ComponentModel.IContainer
    Friend WithEvents rbnBExTextpool As ui.Forms.RadioButton
    Friend WithEvents grpTextType As ui.Forms.GroupBox
    Friend WithEvents lblReport As ui.Forms.Label
    Friend WithEvents lblKey As ui.Forms.Label
    Friend WithEvents txtReportName As ui.Controls.BExBCTextBox
    Friend WithEvents cmbTemplateKey As ui.Controls.BExBCDataBoundComboBox
    Friend WithEvents txtReportKey As ui.Controls.BExBCDataBoundComboBox
    Friend WithEvents grpTextEdit As ui.Forms.GroupBox
    Friend WithEvents grpProperties As ui.Forms.GroupBox
    Friend WithEvents pnlTop As ui.Forms.Panel
    Friend WithEvents txtTopName As ui.Forms.AccessibleLabel
    Friend WithEvents txtTopDescription As ui.Forms.AccessibleLabel
    Friend WithEvents pctTopLogo As ui.Forms.PictureBox
    Friend WithEvents pnlPropertiesLocalizedText As ui.Forms.Panel
    Friend WithEvents pnlPropertiesGlobalText As ui.Forms.Panel
    Friend WithEvents pnlPropertiesReportText As ui.Forms.Panel
    Friend WithEvents cmbBExTextpoolKey As ui.Controls.BExBCTextBox
    Friend WithEvents btnMaintainBExTextpool As ui.Forms.Button
    Friend WithEvents pnlBottom As ui.Forms.Panel

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(WADdlgBIText))
        Me.btnOK = New com.sap.bi.et.wad.ui.Forms.Button()
        Me.btnCancel = New com.sap.bi.et.wad.ui.Forms.Button()
        Me.btnHelp = New com.sap.bi.et.wad.ui.Forms.Button()
        Me.rbnTemplateText = New com.sap.bi.et.wad.ui.Forms.RadioButton()
        Me.btnNew = New com.sap.bi.et.wad.ui.Forms.Button()
        Me.rbnReportText = New com.sap.bi.et.wad.ui.Forms.RadioButton()
        Me.txtReportName = New com.sap.bi.et.wad.ui.Controls.BExBCTextBox()
        Me.btnRetrieve = New com.sap.bi.et.wad.ui.Forms.Button()
        Me.cmbTemplateKey = New com.sap.bi.et.wad.ui.Controls.BExBCDataBoundComboBox()
        Me.txtOrig = New com.sap.bi.et.wad.ui.Forms.TextBox()
        Me.btnChange = New com.sap.bi.et.wad.ui.Forms.Button()
        Me.txtReportKey = New com.sap.bi.et.wad.ui.Controls.BExBCDataBoundComboBox()
        Me.btnSave = New com.sap.bi.et.wad.ui.Forms.Button()
        Me.rbnDirectText = New com.sap.bi.et.wad.ui.Forms.RadioButton()
        Me.txtDirect = New com.sap.bi.et.wad.ui.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rbnBExTextpool = New com.sap.bi.et.wad.ui.Forms.RadioButton()
        Me.grpTextType = New com.sap.bi.et.wad.ui.Forms.GroupBox()
        Me.lblKey = New com.sap.bi.et.wad.ui.Forms.Label()
        Me.lblReport = New com.sap.bi.et.wad.ui.Forms.Label()
        Me.grpTextEdit = New com.sap.bi.et.wad.ui.Forms.GroupBox()
        Me.pnlBottom = New com.sap.bi.et.wad.ui.Forms.Panel()
        Me.grpProperties = New com.sap.bi.et.wad.ui.Forms.GroupBox()
        Me.pnlPropertiesGlobalText = New com.sap.bi.et.wad.ui.Forms.Panel()
        Me.cmbBExTextpoolKey = New com.sap.bi.et.wad.ui.Controls.BExBCTextBox()
        Me.btnMaintainBExTextpool = New com.sap.bi.et.wad.ui.Forms.Button()
        Me.pnlPropertiesReportText = New com.sap.bi.et.wad.ui.Forms.Panel()
        Me.pnlPropertiesLocalizedText = New com.sap.bi.et.wad.ui.Forms.Panel()
        Me.pnlTop = New com.sap.bi.et.wad.ui.Forms.Panel()
        Me.txtTopName = New com.sap.bi.et.wad.ui.Forms.AccessibleLabel()
        Me.txtTopDescription = New com.sap.bi.et.wad.ui.Forms.AccessibleLabel()
        Me.pctTopLogo = New com.sap.bi.et.wad.ui.Forms.PictureBox()
        Me.grpTextType.SuspendLayout()
        Me.grpTextEdit.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.grpProperties.SuspendLayout()
        Me.pnlPropertiesGlobalText.SuspendLayout()
        Me.pnlPropertiesReportText.SuspendLayout()
        Me.pnlPropertiesLocalizedText.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Office2003
        Me.btnOK.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.IsMouseDown = False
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
        Me.btnCancel.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Office2003
        Me.btnCancel.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.IsMouseDown = False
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
        Me.btnHelp.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Office2003
        Me.btnHelp.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnHelp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnHelp.IsMouseDown = False
        Me.btnHelp.Location = New System.Drawing.Point(15, 8)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(80, 22)
        Me.btnHelp.TabIndex = 90100
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyle = False
        Me.btnHelp.Visible = False
        '
        'rbnTemplateText
        '
        Me.rbnTemplateText.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbnTemplateText.Location = New System.Drawing.Point(8, 45)
        Me.rbnTemplateText.Name = "rbnTemplateText"
        Me.rbnTemplateText.Size = New System.Drawing.Size(652, 16)
        Me.rbnTemplateText.TabIndex = 10200
        Me.rbnTemplateText.Text = "Localized text stored within the template/reusable web item"
        '
        'btnNew
        '
        Me.btnNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNew.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Flat
        Me.btnNew.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnNew.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNew.IsMouseDown = False
        Me.btnNew.Location = New System.Drawing.Point(448, 10)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(90, 22)
        Me.btnNew.TabIndex = 20900
        Me.btnNew.Text = "New"
        Me.btnNew.UseVisualStyle = True
        '
        'rbnReportText
        '
        Me.rbnReportText.Checked = True
        Me.rbnReportText.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbnReportText.Location = New System.Drawing.Point(8, 95)
        Me.rbnReportText.Name = "rbnReportText"
        Me.rbnReportText.Size = New System.Drawing.Size(652, 16)
        Me.rbnReportText.TabIndex = 10400
        Me.rbnReportText.TabStop = True
        Me.rbnReportText.Text = "Localized Report-texts (deprecated) "
        '
        'txtReportName
        '
        Me.txtReportName.Charlist = ""
        Me.txtReportName.InitReg = ""
        Me.txtReportName.Location = New System.Drawing.Point(80, 10)
        Me.txtReportName.Name = "txtReportName"
        Me.txtReportName.RegKeyAppKey = ""
        Me.txtReportName.RegKeyValueKey = ""
        Me.txtReportName.RegMode = com.sap.bi.et.common.BExControls.BExControlsConst.EnumRegMode.NoReg
        Me.txtReportName.RestrictionMode = com.sap.bi.et.common.BExControls.IBExBCRestriction.BExBCRestrictionMode.None
        Me.txtReportName.Size = New System.Drawing.Size(192, 20)
        Me.txtReportName.TabIndex = 20400
        Me.txtReportName.Text = ""
        Me.txtReportName.UseNativeCasing = True
        '
        'btnRetrieve
        '
        Me.btnRetrieve.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRetrieve.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Office2003
        Me.btnRetrieve.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnRetrieve.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRetrieve.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnRetrieve.IsMouseDown = False
        Me.btnRetrieve.Location = New System.Drawing.Point(515, 10)
        Me.btnRetrieve.Name = "btnRetrieve"
        Me.btnRetrieve.Size = New System.Drawing.Size(120, 22)
        Me.btnRetrieve.TabIndex = 20700
        Me.btnRetrieve.Text = "Retrieve text"
        Me.btnRetrieve.UseVisualStyle = False
        '
        'cmbTemplateKey
        '
        Me.cmbTemplateKey.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbTemplateKey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTemplateKey.DropDownWidth = 300
        Me.cmbTemplateKey.Location = New System.Drawing.Point(10, 10)
        Me.cmbTemplateKey.Name = "cmbTemplateKey"
        Me.cmbTemplateKey.SelectedKey = ""
        Me.cmbTemplateKey.Size = New System.Drawing.Size(430, 21)
        Me.cmbTemplateKey.TabIndex = 20800
        '
        'txtOrig
        '
        Me.txtOrig.AcceptsReturn = True
        Me.txtOrig.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOrig.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.txtOrig.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtOrig.Location = New System.Drawing.Point(10, 20)
        Me.txtOrig.Multiline = True
        Me.txtOrig.Name = "txtOrig"
        Me.txtOrig.ReadOnly = True
        Me.txtOrig.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtOrig.Size = New System.Drawing.Size(650, 210)
        Me.txtOrig.TabIndex = 30100
        Me.txtOrig.Text = ""
        '
        'btnChange
        '
        Me.btnChange.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChange.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Flat
        Me.btnChange.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnChange.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnChange.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnChange.IsMouseDown = False
        Me.btnChange.Location = New System.Drawing.Point(548, 10)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(90, 22)
        Me.btnChange.TabIndex = 20910
        Me.btnChange.Text = "Edit"
        Me.btnChange.UseVisualStyle = True
        '
        'txtReportKey
        '
        Me.txtReportKey.DropDownStyle = System.Windows.Forms.ComboBoxStyle.[Simple]
        Me.txtReportKey.DropDownWidth = 300
        Me.txtReportKey.Location = New System.Drawing.Point(345, 10)
        Me.txtReportKey.Name = "txtReportKey"
        Me.txtReportKey.SelectedKey = ""
        Me.txtReportKey.Size = New System.Drawing.Size(50, 21)
        Me.txtReportKey.TabIndex = 20600
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Flat
        Me.btnSave.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSave.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSave.IsMouseDown = False
        Me.btnSave.Location = New System.Drawing.Point(548, 10)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(90, 22)
        Me.btnSave.TabIndex = 20920
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyle = True
        Me.btnSave.Visible = False
        '
        'rbnDirectText
        '
        Me.rbnDirectText.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbnDirectText.Location = New System.Drawing.Point(8, 20)
        Me.rbnDirectText.Name = "rbnDirectText"
        Me.rbnDirectText.Size = New System.Drawing.Size(652, 16)
        Me.rbnDirectText.TabIndex = 10100
        Me.rbnDirectText.Text = "Local (non-translated) text"
        '
        'txtDirect
        '
        Me.txtDirect.AcceptsReturn = True
        Me.txtDirect.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDirect.BackColor = System.Drawing.Color.White
        Me.txtDirect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDirect.Location = New System.Drawing.Point(10, 20)
        Me.txtDirect.Multiline = True
        Me.txtDirect.Name = "txtDirect"
        Me.txtDirect.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDirect.Size = New System.Drawing.Size(650, 210)
        Me.txtDirect.TabIndex = 30200
        Me.txtDirect.Text = ""
        '
        'rbnBExTextpool
        '
        Me.rbnBExTextpool.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.rbnBExTextpool.Location = New System.Drawing.Point(8, 70)
        Me.rbnBExTextpool.Name = "rbnBExTextpool"
        Me.rbnBExTextpool.Size = New System.Drawing.Size(652, 16)
        Me.rbnBExTextpool.TabIndex = 10300
        Me.rbnBExTextpool.Text = "localized texts stored globally in a table"
        '
        'grpTextType
        '
        Me.grpTextType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTextType.Controls.Add(Me.rbnDirectText)
        Me.grpTextType.Controls.Add(Me.rbnTemplateText)
        Me.grpTextType.Controls.Add(Me.rbnBExTextpool)
        Me.grpTextType.Controls.Add(Me.rbnReportText)
        Me.grpTextType.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpTextType.Location = New System.Drawing.Point(10, 75)
        Me.grpTextType.Name = "grpTextType"
        Me.grpTextType.Size = New System.Drawing.Size(670, 120)
        Me.grpTextType.TabIndex = 10000
        Me.grpTextType.TabStop = False
        Me.grpTextType.Text = "Text type"
        '
        'lblKey
        '
        Me.lblKey.Location = New System.Drawing.Point(285, 10)
        Me.lblKey.Name = "lblKey"
        Me.lblKey.Size = New System.Drawing.Size(60, 20)
        Me.lblKey.TabIndex = 20500
        Me.lblKey.Text = "Key"
        Me.lblKey.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblReport
        '
        Me.lblReport.Location = New System.Drawing.Point(10, 10)
        Me.lblReport.Name = "lblReport"
        Me.lblReport.Size = New System.Drawing.Size(65, 20)
        Me.lblReport.TabIndex = 20300
        Me.lblReport.Text = "Report"
        Me.lblReport.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grpTextEdit
        '
        Me.grpTextEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTextEdit.Controls.Add(Me.txtDirect)
        Me.grpTextEdit.Controls.Add(Me.txtOrig)
        Me.grpTextEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpTextEdit.Location = New System.Drawing.Point(10, 285)
        Me.grpTextEdit.Name = "grpTextEdit"
        Me.grpTextEdit.Size = New System.Drawing.Size(670, 240)
        Me.grpTextEdit.TabIndex = 30000
        Me.grpTextEdit.TabStop = False
        Me.grpTextEdit.Text = "Text"
        '
        'pnlBottom
        '
        Me.pnlBottom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBottom.Controls.Add(Me.btnHelp)
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Location = New System.Drawing.Point(-1, 535)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(700, 55)
        Me.pnlBottom.TabIndex = 30
        '
        'grpProperties
        '
        Me.grpProperties.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grpProperties.Controls.Add(Me.pnlPropertiesGlobalText)
        Me.grpProperties.Controls.Add(Me.pnlPropertiesReportText)
        Me.grpProperties.Controls.Add(Me.pnlPropertiesLocalizedText)
        Me.grpProperties.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpProperties.Location = New System.Drawing.Point(10, 205)
        Me.grpProperties.Name = "grpProperties"
        Me.grpProperties.Size = New System.Drawing.Size(670, 70)
        Me.grpProperties.TabIndex = 20000
        Me.grpProperties.TabStop = False
        Me.grpProperties.Text = "Text Properties"
        '
        'pnlPropertiesGlobalText
        '
        Me.pnlPropertiesGlobalText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPropertiesGlobalText.BackColor = System.Drawing.SystemColors.Window
        Me.pnlPropertiesGlobalText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPropertiesGlobalText.Controls.Add(Me.cmbBExTextpoolKey)
        Me.pnlPropertiesGlobalText.Controls.Add(Me.btnMaintainBExTextpool)
        Me.pnlPropertiesGlobalText.Location = New System.Drawing.Point(10, 20)
        Me.pnlPropertiesGlobalText.Name = "pnlPropertiesGlobalText"
        Me.pnlPropertiesGlobalText.Size = New System.Drawing.Size(650, 45)
        Me.pnlPropertiesGlobalText.TabIndex = 20001
        '
        'cmbBExTextpoolKey
        '
        Me.cmbBExTextpoolKey.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbBExTextpoolKey.BackColor = System.Drawing.SystemColors.Window
        Me.cmbBExTextpoolKey.Charlist = ""
        Me.cmbBExTextpoolKey.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.cmbBExTextpoolKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbBExTextpoolKey.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbBExTextpoolKey.InitReg = ""
        Me.cmbBExTextpoolKey.Location = New System.Drawing.Point(10, 10)
        Me.cmbBExTextpoolKey.Name = "cmbBExTextpoolKey"
        Me.cmbBExTextpoolKey.RegKeyAppKey = "WAD"
        Me.cmbBExTextpoolKey.RegKeyValueKey = "BExTextsKey"
        Me.cmbBExTextpoolKey.RegMode = com.sap.bi.et.common.BExControls.BExControlsConst.EnumRegMode.NoReg
        Me.cmbBExTextpoolKey.RestrictionMode = com.sap.bi.et.common.BExControls.IBExBCRestriction.BExBCRestrictionMode.None
        Me.cmbBExTextpoolKey.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbBExTextpoolKey.Size = New System.Drawing.Size(495, 20)
        Me.cmbBExTextpoolKey.TabIndex = 20100
        Me.cmbBExTextpoolKey.Text = ""
        Me.cmbBExTextpoolKey.UseNativeCasing = True
        '
        'btnMaintainBExTextpool
        '
        Me.btnMaintainBExTextpool.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMaintainBExTextpool.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Office2003
        Me.btnMaintainBExTextpool.ComboEditBackColor = System.Drawing.Color.Empty
        Me.btnMaintainBExTextpool.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnMaintainBExTextpool.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMaintainBExTextpool.IsMouseDown = False
        Me.btnMaintainBExTextpool.Location = New System.Drawing.Point(515, 10)
        Me.btnMaintainBExTextpool.Name = "btnMaintainBExTextpool"
        Me.btnMaintainBExTextpool.Size = New System.Drawing.Size(120, 22)
        Me.btnMaintainBExTextpool.TabIndex = 20200
        Me.btnMaintainBExTextpool.Text = "Maintain"
        Me.btnMaintainBExTextpool.UseVisualStyle = False
        '
        'pnlPropertiesReportText
        '
        Me.pnlPropertiesReportText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPropertiesReportText.BackColor = System.Drawing.SystemColors.Window
        Me.pnlPropertiesReportText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPropertiesReportText.Controls.Add(Me.lblReport)
        Me.pnlPropertiesReportText.Controls.Add(Me.txtReportName)
        Me.pnlPropertiesReportText.Controls.Add(Me.lblKey)
        Me.pnlPropertiesReportText.Controls.Add(Me.txtReportKey)
        Me.pnlPropertiesReportText.Controls.Add(Me.btnRetrieve)
        Me.pnlPropertiesReportText.Location = New System.Drawing.Point(10, 20)
        Me.pnlPropertiesReportText.Name = "pnlPropertiesReportText"
        Me.pnlPropertiesReportText.Size = New System.Drawing.Size(650, 45)
        Me.pnlPropertiesReportText.TabIndex = 20002
        '
        'pnlPropertiesLocalizedText
        '
        Me.pnlPropertiesLocalizedText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPropertiesLocalizedText.BackColor = System.Drawing.SystemColors.Window
        Me.pnlPropertiesLocalizedText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlPropertiesLocalizedText.Controls.Add(Me.cmbTemplateKey)
        Me.pnlPropertiesLocalizedText.Controls.Add(Me.btnNew)
        Me.pnlPropertiesLocalizedText.Controls.Add(Me.btnChange)
        Me.pnlPropertiesLocalizedText.Controls.Add(Me.btnSave)
        Me.pnlPropertiesLocalizedText.Location = New System.Drawing.Point(10, 20)
        Me.pnlPropertiesLocalizedText.Name = "pnlPropertiesLocalizedText"
        Me.pnlPropertiesLocalizedText.Size = New System.Drawing.Size(650, 45)
        Me.pnlPropertiesLocalizedText.TabIndex = 20003
        '
        'pnlTop
        '
        Me.pnlTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.txtTopName.Text = "Edit Text in Language EN"
        '
        'txtTopDescription
        '
        Me.txtTopDescription.BackColor = System.Drawing.SystemColors.Window
        Me.txtTopDescription.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txtTopDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTopDescription.Location = New System.Drawing.Point(40, 25)
        Me.txtTopDescription.Name = "txtTopDescription"
        Me.txtTopDescription.Size = New System.Drawing.Size(595, 45)
        Me.txtTopDescription.TabIndex = 9200
        Me.txtTopDescription.TabStop = True
        Me.txtTopDescription.Text = "Select the source for the requested text or type the text directly."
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
        'WADdlgBIText
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(692, 576)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.grpTextEdit)
        Me.Controls.Add(Me.grpTextType)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.grpProperties)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "WADdlgBIText"
        Me.Text = "Text Editing"
        Me.grpTextType.ResumeLayout(False)
        Me.grpTextEdit.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.grpProperties.ResumeLayout(False)
        Me.pnlPropertiesGlobalText.ResumeLayout(False)
        Me.pnlPropertiesReportText.ResumeLayout(False)
        Me.pnlPropertiesLocalizedText.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
