Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.appl
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.wadconst

Partial Class WADctlSelectFavouriteLayouts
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
	Friend WithEvents ctlSelectLayout As WADctlSelectNewTemplate
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.ctlSelectLayout = New WADctlSelectNewTemplate
		Me.SuspendLayout()
		'
		'ctlSelectLayout
		'
		Me.ctlSelectLayout.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.ctlSelectLayout.Location = New System.Drawing.Point(0, 0)
		Me.ctlSelectLayout.Name = "ctlSelectLayout"
		Me.ctlSelectLayout.Size = New System.Drawing.Size(300, 200)
		Me.ctlSelectLayout.TabIndex = 0
		'
		'WADctlSelectFavouriteLayouts
		'
		Me.Controls.Add(Me.ctlSelectLayout)
		Me.Name = "WADctlSelectFavouriteLayouts"
		Me.Size = New System.Drawing.Size(300, 200)
		Me.ResumeLayout(False)

	End Sub

#End Region

End Class
