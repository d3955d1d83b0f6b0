' Stand-in for the backend server's open and save dialogs (com.sap.bi.et.wad.WADBackend): ONE dialog
' lists the repository's objects of one type (its subfolder) with their descriptions; the chosen or
' typed technical name is the result. Others open it for their object types through Choose.
Imports System.Xml
Imports com.sap.bi.et.common.BExXMLServices
Imports com.sap.bi.et.Communication
Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.wad.WADBackend

    Public Class RepositoryDialog
        Inherits Form

        Private WithEvents lsvObjects As New ListView With {.Name = "lsvObjects", .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False, .Dock = DockStyle.Fill}
        Private WithEvents txtTechName As New TextBox With {.Name = "txtTechName", .Location = New Point(110, 8), .Width = 390, .CharacterCasing = CharacterCasing.Upper}
        Private btnOK As New Button With {.Name = "btnOK", .Text = WADR3Text.cOK, .DialogResult = DialogResult.OK, .Location = New Point(344, 38), .Enabled = False}
        Private btnCancel As New Button With {.Name = "btnCancel", .Text = WADR3Text.cCANCEL, .DialogResult = DialogResult.Cancel, .Location = New Point(425, 38)}

        ''' <summary>iSave: a save dialog, where a new technical name may be typed.</summary>
        Private Sub New(ByVal iType As String, ByVal iTitle As String, ByVal iSave As Boolean)
            Text = iTitle
            ClientSize = New Size(510, 330)
            lsvObjects.Columns.Add("Technical Name", 180)
            lsvObjects.Columns.Add("Description", 300)
            For Each tName As String In CommunicationFactory.ObjectNames(iType)
                Dim tDoc As XmlDocument = CommunicationFactory.LoadObject(iType, tName)
                lsvObjects.Items.Add(New ListViewItem(New String() {tName, BExXMLShared.ParseStringVal(tDoc, "/*/@text", BINamespaceManager.xmlnsmgr, BExXMLShared.ParseStringVal(tDoc, "//h:title", BINamespaceManager.xmlnsmgr, ""))}))
            Next
            txtTechName.ReadOnly = Not iSave
            Dim tBottom As New Panel With {.Dock = DockStyle.Bottom, .Height = 70}
            tBottom.Controls.AddRange(New Control() {New Label With {.Text = "Technical Name", .Location = New Point(8, 11), .AutoSize = True}, txtTechName, btnOK, btnCancel})
            Controls.Add(lsvObjects)
            Controls.Add(tBottom)
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub

        Private Sub lsvObjects_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lsvObjects.SelectedIndexChanged
            If lsvObjects.SelectedItems.Count > 0 Then txtTechName.Text = lsvObjects.SelectedItems(0).Text
        End Sub

        Private Sub lsvObjects_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lsvObjects.DoubleClick
            If btnOK.Enabled Then DialogResult = DialogResult.OK
        End Sub

        Private Sub txtTechName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtTechName.TextChanged
            btnOK.Enabled = txtTechName.Text <> ""
        End Sub

        ''' <summary>
        ''' Shows the repository's objects of the type, aTechName selected. On OK (True) aTechName is the
        ''' chosen or typed name and aText its description ("" for a new one).
        ''' </summary>
        Public Shared Function Choose(ByVal iType As String, ByVal iTitle As String, ByRef aTechName As String, ByRef aText As String, ByVal iOwner As Form, Optional ByVal iSave As Boolean = False) As Boolean
            Using tDlg As New RepositoryDialog(iType, iTitle, iSave)
                tDlg.txtTechName.Text = aTechName
                For Each tItem As ListViewItem In tDlg.lsvObjects.Items
                    tItem.Selected = tItem.Text = aTechName
                Next
                If WADDialogStarter.ShowDialog(tDlg, iOwner) <> DialogResult.OK Then Return False
                aTechName = tDlg.txtTechName.Text
                aText = ""
                For Each tItem As ListViewItem In tDlg.lsvObjects.Items
                    If tItem.Text = aTechName Then aText = tItem.SubItems(1).Text
                Next
                Return True
            End Using
        End Function

    End Class

End Namespace
