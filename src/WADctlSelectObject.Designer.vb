Imports com.sap.bi.et.wad.wadconst

Partial Class WADctlSelectObject

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows.Forms Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents imgSmall As System.Windows.Forms.ImageList
    Friend WithEvents imgLarge As System.Windows.Forms.ImageList
    Friend WithEvents trvLayouts As Global.com.sap.bi.et.wad.ui.Forms.TreeView
    Friend WithEvents lsvLayouts As Global.com.sap.bi.et.wad.ui.Forms.ListView
    Friend WithEvents tabObjectsSelection As Global.com.sap.bi.et.wad.ui.Forms.TabControl
    Friend WithEvents tpgTree As Global.com.sap.bi.et.wad.ui.Forms.TabPage
    Friend WithEvents tpgList As Global.com.sap.bi.et.wad.ui.Forms.TabPage
    Friend WithEvents HelpProvider1 As Global.com.sap.bi.et.wad.ui.Forms.HelpProvider
    Friend WithEvents pnlObjectInfo As Global.com.sap.bi.et.wad.ui.Forms.Panel
    Friend WithEvents txtObjectLongText As Global.com.sap.bi.et.wad.ui.Forms.AccessibleLabel
    Friend WithEvents txtObjectInfo As Global.com.sap.bi.et.wad.ui.Forms.AccessibleLabel
    Friend WithEvents pctObjectLogo As Global.com.sap.bi.et.wad.ui.Forms.PictureBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.imgSmall = New System.Windows.Forms.ImageList(Me.components)
        Me.imgLarge = New System.Windows.Forms.ImageList(Me.components)
        Me.trvLayouts = New Global.com.sap.bi.et.wad.ui.Forms.TreeView
        Me.lsvLayouts = New Global.com.sap.bi.et.wad.ui.Forms.ListView
        Me.tabObjectsSelection = New Global.com.sap.bi.et.wad.ui.Forms.TabControl
        Me.tpgList = New Global.com.sap.bi.et.wad.ui.Forms.TabPage
        Me.tpgTree = New Global.com.sap.bi.et.wad.ui.Forms.TabPage
        Me.pnlObjectInfo = New Global.com.sap.bi.et.wad.ui.Forms.Panel
        Me.txtObjectInfo = New Global.com.sap.bi.et.wad.ui.Forms.AccessibleLabel
        Me.txtObjectLongText = New Global.com.sap.bi.et.wad.ui.Forms.AccessibleLabel
        Me.pctObjectLogo = New Global.com.sap.bi.et.wad.ui.Forms.PictureBox
        Me.HelpProvider1 = New Global.com.sap.bi.et.wad.ui.Forms.HelpProvider
        Me.tabObjectsSelection.SuspendLayout()
        Me.tpgList.SuspendLayout()
        Me.tpgTree.SuspendLayout()
        Me.pnlObjectInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgSmall
        '
        Me.imgSmall.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgSmall.TransparentColor = System.Drawing.Color.Transparent
        '
        'imgLarge
        '
        Me.imgLarge.ImageSize = New System.Drawing.Size(32, 32)
        Me.imgLarge.TransparentColor = System.Drawing.Color.Transparent
        '
        'trvLayouts
        '
        Me.trvLayouts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.trvLayouts.CheckBoxes = True
        Me.trvLayouts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvLayouts.ImageList = Me.imgSmall
        Me.trvLayouts.Location = New System.Drawing.Point(0, 0)
        Me.trvLayouts.Name = "trvLayouts"
        Me.trvLayouts.Size = New System.Drawing.Size(682, 340)
        Me.trvLayouts.Sorted = True
        Me.trvLayouts.TabIndex = 60040
        '
        'lsvLayouts
        '
        Me.lsvLayouts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lsvLayouts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvLayouts.FullRowSelect = True
        Me.lsvLayouts.GridLines = True
        Me.lsvLayouts.LargeImageList = Me.imgLarge
        Me.lsvLayouts.Location = New System.Drawing.Point(0, 0)
        Me.lsvLayouts.MultiSelect = False
        Me.lsvLayouts.Name = "lsvLayouts"
        Me.lsvLayouts.Size = New System.Drawing.Size(682, 340)
        Me.lsvLayouts.SmallImageList = Me.imgSmall
        Me.lsvLayouts.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lsvLayouts.TabIndex = 60030
        '
        'tabObjectsSelection
        '
        Me.tabObjectsSelection.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tabObjectsSelection.Controls.Add(Me.tpgList)
        Me.tabObjectsSelection.Controls.Add(Me.tpgTree)
        Me.tabObjectsSelection.Location = New System.Drawing.Point(0, 0)
        Me.tabObjectsSelection.Name = "tabObjectsSelection"
        Me.tabObjectsSelection.SelectedIndex = 0
        Me.tabObjectsSelection.Size = New System.Drawing.Size(690, 370)
        Me.tabObjectsSelection.TabIndex = 60020
        '
        'tpgList
        '
        Me.tpgList.Controls.Add(Me.lsvLayouts)
        Me.tpgList.Location = New System.Drawing.Point(4, 26)
        Me.tpgList.Name = "tpgList"
        Me.tpgList.Size = New System.Drawing.Size(682, 340)
        Me.tpgList.TabIndex = 0
        Me.tpgList.Text = "List of Layouts and Patterns"
        '
        'tpgTree
        '
        Me.tpgTree.Controls.Add(Me.trvLayouts)
        Me.tpgTree.Location = New System.Drawing.Point(4, 26)
        Me.tpgTree.Name = "tpgTree"
        Me.tpgTree.Size = New System.Drawing.Size(682, 340)
        Me.tpgTree.TabIndex = 0
        Me.tpgTree.Text = "All Layouts and Patterns"
        '
        'pnlObjectInfo
        '
        Me.pnlObjectInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlObjectInfo.BackColor = System.Drawing.SystemColors.Window
        Me.pnlObjectInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlObjectInfo.Controls.Add(Me.txtObjectInfo)
        Me.pnlObjectInfo.Controls.Add(Me.txtObjectLongText)
        Me.pnlObjectInfo.Controls.Add(Me.pctObjectLogo)
        Me.pnlObjectInfo.Location = New System.Drawing.Point(4, 370)
        Me.pnlObjectInfo.Name = "pnlObjectInfo"
        Me.pnlObjectInfo.Size = New System.Drawing.Size(682, 75)
        Me.pnlObjectInfo.TabIndex = 20
        '
        'txtObjectInfo
        '
        Me.txtObjectInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtObjectInfo.BackColor = System.Drawing.SystemColors.Window
        Me.txtObjectInfo.Font = New System.Drawing.Font(GlobalConst.Fonts.EnhancedFontFamily, 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtObjectInfo.Location = New System.Drawing.Point(50, 5)
        Me.txtObjectInfo.Name = "txtObjectInfo"
        Me.txtObjectInfo.Size = New System.Drawing.Size(620, 20)
        Me.txtObjectInfo.TabIndex = 70010
        Me.txtObjectInfo.TabStop = True
        Me.txtObjectInfo.Text = "Object Description (gy h)"
        Me.txtObjectInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtObjectLongText
        '
        Me.txtObjectLongText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtObjectLongText.BackColor = System.Drawing.SystemColors.Window
        Me.txtObjectLongText.Font = New System.Drawing.Font(GlobalConst.Fonts.EnhancedFontFamily, 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtObjectLongText.Location = New System.Drawing.Point(60, 25)
        Me.txtObjectLongText.Name = "txtObjectLongText"
        Me.txtObjectLongText.Size = New System.Drawing.Size(610, 45)
        Me.txtObjectLongText.TabIndex = 70020
        Me.txtObjectLongText.TabStop = True
        Me.txtObjectLongText.Text = "Object Long Text Object Long Text Object Long Text Object Long Text Object Long T" & _
            "ext Object Long Text Object Long Text Object Long Text ... Object Long Text ..." & _
            " Object Long Text ... Object Long Text ... Object Long Text ... Object Long Text" & _
            " ... Object Long Text ... Object Long Text ... "
        Me.txtObjectLongText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pctObjectLogo
        '
        Me.pctObjectLogo.BackColor = System.Drawing.SystemColors.Window
        Me.pctObjectLogo.Font = New System.Drawing.Font(GlobalConst.Fonts.StandardFontFamily, 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctObjectLogo.Location = New System.Drawing.Point(10, 5)
        Me.pctObjectLogo.Name = "pctObjectLogo"
        Me.pctObjectLogo.Size = New System.Drawing.Size(32, 32)
        Me.pctObjectLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pctObjectLogo.TabIndex = 0
        Me.pctObjectLogo.TabStop = True
        '
        'WADctlSelectObject
        '
        Me.Controls.Add(Me.pnlObjectInfo)
        Me.Controls.Add(Me.tabObjectsSelection)
        Me.Font = New System.Drawing.Font(GlobalConst.Fonts.StandardFontFamily, 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "WADctlSelectObject"
        Me.Size = New System.Drawing.Size(691, 450)
        Me.tabObjectsSelection.ResumeLayout(False)
        Me.tpgList.ResumeLayout(False)
        Me.tpgTree.ResumeLayout(False)
        Me.pnlObjectInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
