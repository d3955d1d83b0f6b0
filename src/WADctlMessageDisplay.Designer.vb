Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.appl
Imports com.sap.bi.et.common.BExControls
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.WADServices


Partial Class WADctlMessageDisplay
	Inherits UI.Forms.UserControl

#Region " Windows Form Designer generated code "

	'UserControl overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Friend WithEvents dtvStyles As System.Data.DataView
	Friend WithEvents btnSet As UI.Forms.Button
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Friend WithEvents KeyValue1 As KeyValue
	Friend WithEvents lcoMsg As UI.Forms.ColumnHeader
	Private WithEvents lcoText As UI.Forms.ColumnHeader
	Friend WithEvents lsvMsg As UI.Forms.ListView
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim ListViewItem1 As UI.Forms.ListViewItem = New UI.Forms.ListViewItem(New String() {"S101", "This is the message"}, -1)
		Me.dtvStyles = New System.Data.DataView
		Me.KeyValue1 = New KeyValue
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.lsvMsg = New UI.Forms.ListView
		Me.lcoMsg = New UI.Forms.ColumnHeader
		Me.lcoText = New UI.Forms.ColumnHeader
		CType(Me.dtvStyles, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.KeyValue1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'dtvStyles
		'
		Me.dtvStyles.AllowNew = False
		Me.dtvStyles.Table = Me.KeyValue1.DTSKeyValue
		'
		'KeyValue1
		'
		Me.KeyValue1.DataSetName = "KeyValue"
		Me.KeyValue1.Locale = New System.Globalization.CultureInfo("en-US")
		'
		'lsvMsg
		'
		Me.lsvMsg.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.lsvMsg.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lcoMsg, Me.lcoText})
		Me.lsvMsg.FullRowSelect = True
		Me.lsvMsg.GridLines = True
		Me.lsvMsg.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
		Me.lsvMsg.View = System.Windows.Forms.View.Details
		Me.lsvMsg.Location = New System.Drawing.Point(0, 0)
		Me.lsvMsg.Name = "lsvMsg"
		Me.lsvMsg.Size = New System.Drawing.Size(344, 96)
		Me.lsvMsg.TabIndex = 0
		'
		'lcoMsg
		'
		Me.lcoMsg.Text = "Msg"
		Me.lcoMsg.Width = 42
		'
		'lcoText
		'
		Me.lcoText.Text = "Text"
		Me.lcoText.Width = 317
		'
		'WADctlMessageDisplay
		'
		Me.Controls.Add(Me.lsvMsg)
		Me.Name = "WADctlMessageDisplay"
		Me.Size = New System.Drawing.Size(344, 96)
		CType(Me.dtvStyles, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.KeyValue1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
