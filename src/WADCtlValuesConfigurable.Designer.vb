Partial Class WADctlValuesConfigurable
	Inherits WADCWControl

	'UserControl overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Public ToolTip1 As System.Windows.Forms.ToolTip
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.ctlConfigurablePane = New com.sap.bi.et.wad.ui.Controls.BExConfigurableControl
		Me.SuspendLayout()
		'
		'ctlConfigurablePane
		'
		Me.ctlConfigurablePane.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.ctlConfigurablePane.Location = New System.Drawing.Point(0, 0)
		Me.ctlConfigurablePane.Name = "ctlConfigurablePane"
		Me.ctlConfigurablePane.Size = New System.Drawing.Size(584, 224)
		Me.ctlConfigurablePane.TabIndex = 113
		'
		'WADctlValuesConfigurable
		'
		Me.AutoScroll = True
		Me.Controls.Add(Me.ctlConfigurablePane)
		Me.Font = New System.Drawing.Font(com.sap.bi.et.wad.wadconst.GlobalConst.Fonts.StandardFontFamily, 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Location = New System.Drawing.Point(4, 23)
		Me.Name = "ctlValuesConfigurable"
		Me.Size = New System.Drawing.Size(592, 224)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents ctlConfigurablePane As com.sap.bi.et.wad.ui.Controls.BExConfigurableControl

End Class
