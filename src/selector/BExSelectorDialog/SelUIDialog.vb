Imports System.Xml
Imports com.sap.bi.et.common
Imports com.sap.bi.et.selector.api
Imports com.sap.bi.et.wad.WADBackend
Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.selector.BExSelectorDialog

    ''' <summary>
    ''' The member selector: the members of the context's InfoObject in its InfoProvider (key and
    ''' text), the current selections selected. One member is picked, or several where the selection
    ''' object allows any number of values; OK makes the picked members the selections.
    ''' </summary>
    Public Class SelUIDialog
        Inherits Form

        ''' <summary>
        ''' Each item's Tag holds the value that MemberValue built for it, and OK copies those Tags
        ''' into Selections. HideSelection False keeps the preselected rows visible before the list
        ''' has focus. WithEvents is what lets the DoubleClick handler below bind.
        ''' </summary>
        Private WithEvents lsvMembers As New ListView With {.Name = "lsvMembers", .View = View.Details, .FullRowSelect = True, .HideSelection = False, .Dock = DockStyle.Fill}
        ''' <summary>
        ''' Because DialogResult is OK, a click closes the modal dialog with OK and needs no handler
        ''' of its own.
        ''' </summary>
        Private btnOK As New Button With {.Name = "btnOK", .Text = WADR3Text.cOK, .DialogResult = DialogResult.OK, .Location = New Point(214, 8)}
        Private btnCancel As New Button With {.Name = "btnCancel", .Text = WADR3Text.cCANCEL, .DialogResult = DialogResult.Cancel, .Location = New Point(295, 8)}

        ''' <summary>
        ''' Both Selections and SelectorContext must be set before ShowSelector runs. Selections is
        ''' read to preselect members, then cleared and refilled on OK.
        ''' </summary>
        Public Property Selections() As ISelFullSelectedValues
        Public Property SelectorContext() As SelContext

        Public Sub New()
            ClientSize = New Size(380, 300)
            lsvMembers.Columns.Add("Key", 120)
            lsvMembers.Columns.Add("Text", 230)
            Dim tBottom As New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
            tBottom.Controls.AddRange(New Control() {btnOK, btnCancel})
            Controls.Add(lsvMembers)
            Controls.Add(tBottom)
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub

        ''' <summary>
        ''' Setting DialogResult closes the modal dialog just as OK does, with whatever rows are
        ''' selected then; with FullRowSelect that includes the double-clicked row.
        ''' </summary>
        Private Sub lsvMembers_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles lsvMembers.DoubleClick
            DialogResult = DialogResult.OK
        End Sub

        ''' <summary>Shows the members modally; True on OK, the picked members then being the selections.</summary>
        Public Function ShowSelector() As Boolean
            Dim tObject As SelSelectionObject = SelectorContext.SelectionObject
            Text = "Select a Value of " & tObject.TechName
            ' Several rows may be picked only when any number of values is allowed; otherwise the
            ' list allows one.
            lsvMembers.MultiSelect = tObject.ValueMultiplicity = SELTMultiplicity.SELT_MULT_ALL
            For Each tMember As XmlElement In WADBackendServices.CharacteristicMembers(SelectorContext.InfoProviderName, tObject.TechName)
                Dim tValue As ISelFullSelectedValue = MemberValue(tMember, tObject)
                ' A current selection preselects a member when its ValueLowInt equals any of the
                ' member's four key forms. With compound "1000" and key "A1", both a stored "A1"
                ' and a stored "1000/A1" match.
                Dim tForms As String() = {tValue.ValueLowInt, tValue.ValueLowIntNC, tValue.ValueLowExt, tValue.ValueLowExtNC}
                lsvMembers.Items.Add(New ListViewItem(New String() {tValue.ValueLowExt, tValue.ValueLowText}) With {
                    .Tag = tValue, .Selected = Enumerable.Range(0, Selections.Count).Any(Function(i) tForms.Contains(Selections.Item(i).ValueLowInt))})
            Next
            ' Anything but OK returns False and leaves Selections untouched.
            If WADDialogStarter.ShowDialog(Me, BExWindowController.MainForm) <> DialogResult.OK Then Return False
            ' On OK the selections are replaced, not merged, so OK with no row selected leaves
            ' Selections empty.
            Selections.Clear()
            For Each tItem As ListViewItem In lsvMembers.SelectedItems
                Selections.Add(CType(tItem.Tag, ISelFullSelectedValue))
            Next
            Return True
        End Function

        ''' <summary>The member as a selected value: EQ, included, its keys concatenated with its compound value where the object asks for that.</summary>
        Private Function MemberValue(ByVal iMember As XmlElement, ByVal iObject As SelSelectionObject) As ISelFullSelectedValue
            ' The value is cast to the concrete class because the interface makes ValueLowExt,
            ' ValueLowExtNC and ValueLowIntNC read-only.
            Dim tValue As SelFullSelectedValue = CType(Selections.CreateSelectedValue, SelFullSelectedValue)
            ' The prefix is used only when the object asks for concatenated values and the member
            ' carries a compound attribute; compound "1000" gives "1000/".
            Dim tCompound As String = If(iObject.UseConcatenatedValue AndAlso iMember.HasAttribute("compound"), iMember.GetAttribute("compound") & "/", "")
            tValue.InfoObjectName = iObject.TechName
            tValue.ValueLowIntNC = iMember.GetAttribute("key")
            ' Without an ext attribute the external key falls back to the internal one.
            tValue.ValueLowExtNC = If(iMember.HasAttribute("ext"), iMember.GetAttribute("ext"), tValue.ValueLowIntNC)
            tValue.ValueLowInt = tCompound & tValue.ValueLowIntNC
            tValue.ValueLowExt = tCompound & tValue.ValueLowExtNC
            tValue.ValueLowText = iMember.GetAttribute("text")
            tValue.LowFlag = SELTLowHighFlag.SELC_LOW_FIELD
            tValue.ValueSign = "I"
            ' GetSelOptOperatorType strips "SELC_", so this stores "EQ".
            tValue.ValueOperator = SelOperator.GetSelOptOperatorType(SELTOperatorType.SELC_EQ)
            Return tValue
        End Function

    End Class

End Namespace
