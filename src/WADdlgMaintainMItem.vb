' Edits the parameters of one web item that is held as an XML element. Callers open it through the
' shared MaintainItem, MaintainLibItem or Run functions. Each entry point stores the caller's
' element as the original node. On load, the form deep-clones that element and hands the clone to
' the parameter control, so edits touch only the copy until OK. CommitNode then merges the copy
' back into the original, and callers get back the same element object, changed in place. A step
' counter drives a two-page flow: Back hides the parameter page, and OK must then be pressed once
' as Next before it can commit.
Option Explicit On 

Imports com.sap.bi.et.common.appl
Imports com.sap.bi.et.common.BExXMLServices
Imports com.sap.bi.et.wad.ui.Forms
Imports com.sap.bi.et.wad.wizctl
Imports com.sap.bi.et.wad.pageobjects
Imports System.Xml
Imports com.sap.bi.et.wad.wadconst

Partial Public Class WADdlgMaintainMItem

    ''' <summary>
    ''' Set only by Run, to the parent's owner document or, when no parent is given, to the passed
    ''' document.
    ''' </summary>
    Friend WithEvents mXDOc As XmlDocument

    ''' <summary>
    ''' The caller's element. The MDItemNode property reads and writes this field, and after load it
    ''' changes only through CommitNode.
    ''' </summary>
    Private mOrigMDItemNode As XmlElement

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitTexts()
        btnOK.Text = WADR3Text.cOK
        btnCancel.Text = WADR3Text.cCANCEL
        txtTopName.Text = WADR3Text.WADText("926", "Determine the Parameters for the Web Item")
    End Sub
    ''' <summary>
    ''' Layout is chosen from the element's local name. Only "item" is expected; the other names
    ''' trip a trace failure but still get a caption.
    ''' </summary>
    Private Sub WADdlgMDItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lType As String
        InitTexts()
        btnOK.Enabled = False : btnBack.Visible = False

        Log.Trace.Assert(Me.mOrigMDItemNode IsNot Nothing, "No information provided")
        ' Deep clone so that parameter edits stay off the caller's node until CommitNode runs;
        ' Cancel simply discards the copy.
        mMDItemNode = mOrigMDItemNode.CloneNode(True)
        Log.Debug.Assert(Me.MDItemNode.ParentNode Is Nothing OrElse Me.MDItemNode.ParentNode.NodeType = XmlNodeType.Document OrElse _
                       Me.MDItemNode.ParentNode.NodeType = XmlNodeType.Element _
                       , "No information provided", "")
        lType = MDItemNode.LocalName
        Select Case lType
            Case "command"
                Log.Trace.Fail("This dialog is only for Items", "")
                Me.txtItemDescription.Visible = True
                Me.Text = WADR3Text.WADText("070", "Maintain Command &1 ", Me.MDItemNode.GetAttribute("type"))
                btnBack.Visible = True
            Case "item"
                Me.txtItemDescription.Visible = True
                btnBack.Visible = False

                ' A reusable web item is recognised by the presence of an islibitem attribute,
                ' whatever its value. Only such items show a description, taken from the text
                ' attribute, and require one.
                If MDItemNode.HasAttribute("islibitem") Then
                    Me.Text = WADR3Text.WADText("096", "Edit Reusable Web Item")
                    txtItemDescription.Text = MDItemNode.GetAttribute("text")
                    txtTopDescription.Text = WADR3Text.WADText("820", "Assign the required values to the parameters.") & " " &
                                                WADR3Text.WADText("828", "To copy the default value, leave the entry as it is.") & " " &
                                                WADR3Text.WADText("927", "All changes will affect the Web Templates that contain Web Items based on this Reusable Web Item.")
                Else
                    Me.Text = WADR3Text.WADText("097", "Edit Web Item")
                    txtItemDescription.Visible = False
                    lblItemDescription.Visible = False
                    ' Hiding the description row frees its space, and growing by 31 while moving
                    ' up by 31 keeps the bottom edge fixed. For example, Top 100 and Height 200
                    ' become Top 69 and Height 231, still ending at 300.
                    ctlMDItemParameter.Height = ctlMDItemParameter.Height + 31
                    ctlMDItemParameter.Top = ctlMDItemParameter.Top - 31

                    txtTopDescription.Text = WADR3Text.WADText("820", "Assign the required values to the parameters.") & " " & WADR3Text.WADText("828", "To copy the default value, leave the entry as it is.")
                End If
                txtItemName.Text = MDItemNode.GetAttribute("name")
                txtItemType.Text = MDItemNode.GetAttribute("type")
            Case "data_provider"
                Log.Trace.Fail("This dialog is only for Items", "")
                Me.txtItemDescription.Visible = True
                btnBack.Visible = False
                Me.Text = WADR3Text.WADText("072", "Maintain Dataprovider &1 (&2) ", Me.MDItemNode.GetAttribute("name"), Me.MDItemNode.GetAttribute("type"))
            Case Else
                Me.txtItemDescription.Visible = True
                btnBack.Visible = True
                Log.Trace.Fail("Fail : unknown object type : " & MDItemNode.OuterXml, "")
                Me.Text = "??? Shall not happen: " & MDItemNode.LocalName
        End Select

        ' The control gets the working copy, not the original.
        ctlMDItemParameter.MDItemNode = mMDItemNode
        ctlMDItemParameter.Visible = True
        btnOK.Enabled = True
        ' The counter starts at 0, so this leaves it at 1 and the first OK commits instead of
        ' acting as Next.
        mStepNO += 1
    End Sub
    ''' <summary>
    ''' Attached only by MaintainItem to WebLibItemFactory's event. It replaces the working copy, so
    ''' CommitNode compares and merges the new tag instead of the clone.
    ''' </summary>
    Private Sub ItemTagUpdated(ByVal lWebItemTag As XmlElement)
        mMDItemNode = lWebItemTag
        Me.ctlMDItemParameter.MDItemNode = mMDItemNode
    End Sub
    Protected WithEvents oMyTemplate As WebTemplate
    Public Property MyTemplate() As WebTemplate
        Get
            Return oMyTemplate
        End Get
        Set(ByVal Value As WebTemplate)
            If Not Value Is oMyTemplate Then oMyTemplate = Value
            oMyTemplate = Value
        End Set
    End Property

    ''' <summary>
    ''' Working copy edited by the parameter control. It is separate from MDItemNode, whose
    ''' accessors use the original.
    ''' </summary>
    Dim mMDItemNode As XmlElement
    ''' <summary>
    ''' Both accessors go to mOrigMDItemNode. The setter asserts the local name is command, item or
    ''' data_provider, and skips that check for Nothing.
    ''' </summary>
    Private Property MDItemNode() As XmlElement
        Get
            Return mOrigMDItemNode
        End Get
        Set(ByVal Value As XmlElement)
            If Not Value Is Nothing Then Log.Trace.Assert(Value.LocalName = "command" OrElse Value.LocalName = "item" OrElse Value.LocalName = "data_provider", "No information provided")
            mOrigMDItemNode = Value
        End Set
    End Property

    ''' <summary>
    ''' At 0 the parameter page is hidden and OK reads Next; at 1 the page is shown and OK commits.
    ''' </summary>
    Private mStepNO As Integer

    Private IsLibItem As Boolean


    ''' <summary>
    ''' At step 0 this only hides Back. Otherwise it resets to 0, hides the parameter page and
    ''' relabels OK as Next, leaving the working copy untouched.
    ''' </summary>
    Private Sub GoBack()

        If mStepNO = 0 Then
            btnBack.Visible = False
        End If
        If mStepNO > 0 Then
            mStepNO = 0
            ctlMDItemParameter.Visible = False
            btnOK.Text = WADR3Text.WADText(WADR3Text.cNEXT, "NEXT")
            btnBack.Visible = False
        End If
        Exit Sub

    End Sub
    Private Sub CommitNode()
        ' Work happens only when something changed: the serialized copy differs from the original,
        ' or the description box differs from the text attribute. An absent attribute reads as
        ' empty, so an untouched empty box counts as unchanged.
        If mOrigMDItemNode Is Nothing OrElse mMDItemNode.OuterXml <> mOrigMDItemNode.OuterXml OrElse mOrigMDItemNode.GetAttribute("text") <> Me.txtItemDescription.Text Then

            ' With no original to merge into, the copy itself becomes the result.
            If Me.mOrigMDItemNode Is Nothing Then
                Log.Debug.Fail("Irrelevant for this szenario!", "")
                Me.mOrigMDItemNode = Me.mMDItemNode
                Exit Sub
            End If

            ' Attributes, then children, are aligned between original and copy, so the caller's
            ' element object is updated rather than replaced.
            BExXMLShared.AlignElementAttributes(mOrigMDItemNode, mMDItemNode)
            BExXMLShared.AlignChildren(mOrigMDItemNode, mMDItemNode)

            ' The description is written back only for reusable items and only when non-empty;
            ' btnOK_Click already blocks an empty one.
            If MDItemNode.HasAttribute("islibitem") AndAlso (Me.txtItemDescription.Text.Length > 0) Then
                mOrigMDItemNode.SetAttribute("text", Me.txtItemDescription.Text)

            End If

        End If
    End Sub
    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Message.MsgBox("No help for the wicked", MsgBoxStyle.OkOnly, Nothing)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' After Back the button reads Next and returns to the parameter page.
        If mStepNO = 0 Then
            mStepNO = 1 : ctlMDItemParameter.Visible = True : btnOK.Text = WADR3Text.cOK : btnBack.Visible = True
            Exit Sub
        End If

        ' A reusable item cannot be saved without a description, and the dialog stays open.
        If Me.MDItemNode.HasAttribute("islibitem") Then
            If Me.txtItemDescription.Text.Length <= 0 Then
                Message.MsgBox(WADR3Text.WADText("928", "Invalid Description"), MsgBoxStyle.OkOnly, Nothing)
                Exit Sub
            End If


        End If

        ' Commit runs before the result is set, so a caller reading MDItemNode after OK sees the
        ' merged changes.
        CommitNode()

        Me.DialogResult = DialogResult.OK
        Me.Hide()

    End Sub
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub
    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        GoBack()
        btnBack.Enabled = True
    End Sub
    ''' <summary>
    ''' Delegates to the two-argument overload. The assert checks that the ByRef node still refers
    ''' to the same element afterwards, since edits happen in place.
    ''' </summary>
    Shared Function MaintainItem(ByVal iParentNode As XmlElement, ByRef cNode As XmlElement, ByVal iParentForm As System.Windows.Forms.Form) As Boolean
        Dim lSaveNode As XmlElement = cNode
        Log.Debug.Assert(Not cNode Is Nothing, "No information provided", "")
        MaintainItem = WADdlgMaintainMItem.MaintainItem(cNode, iParentForm)
        Log.Debug.Assert(lSaveNode Is cNode, "No information provided", "")

    End Function
    Shared Function MaintainItem(ByRef cNode As XmlElement, ByVal iParentForm As System.Windows.Forms.Form) As Boolean
        Dim lMDItemMainWiz As WADdlgMaintainMItem
        Dim lSaveNode As XmlNode = cNode
        Log.Trace.Assert(cNode IsNot Nothing, "No information provided")

        lMDItemMainWiz = New WADdlgMaintainMItem()
        lMDItemMainWiz.btnBack.Visible = False
        lMDItemMainWiz.MDItemNode = cNode
        ' The handler is attached per dialog instance and removed on both outcomes below, so a
        ' finished dialog stops receiving tag updates.
        AddHandler WebLibItemFactory.EventItemTagUpdated, AddressOf lMDItemMainWiz.ItemTagUpdated
        If WADDialogStarter.ShowDialog(lMDItemMainWiz, iParentForm, Nothing, Nothing) = DialogResult.OK Then
            ' MDItemNode returns the original that was passed in, so cNode normally keeps its
            ' reference, which the assert below checks.
            cNode = lMDItemMainWiz.MDItemNode
            Log.Debug.Assert(lSaveNode Is cNode, "No information provided", "")
            RemoveHandler WebLibItemFactory.EventItemTagUpdated, AddressOf lMDItemMainWiz.ItemTagUpdated
            MaintainItem = True
        Else
            RemoveHandler WebLibItemFactory.EventItemTagUpdated, AddressOf lMDItemMainWiz.ItemTagUpdated
            MaintainItem = False
        End If

    End Function

    ''' <summary>
    ''' Same flow as MaintainItem, but it marks IsLibItem and attaches no tag-update handler.
    ''' </summary>
    Shared Function MaintainLibItem(ByRef cNode As XmlElement, ByVal iParentForm As System.Windows.Forms.Form) As Boolean
        Dim lMDItemMainWiz As WADdlgMaintainMItem = New WADdlgMaintainMItem()
        lMDItemMainWiz.IsLibItem = True
        lMDItemMainWiz.btnBack.Visible = False
        lMDItemMainWiz.MDItemNode = cNode
        If WADDialogStarter.ShowDialog(lMDItemMainWiz, iParentForm, Nothing, Nothing) = DialogResult.OK Then
            cNode = lMDItemMainWiz.MDItemNode
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Run can start without a node. When cNode is Nothing and the parent has exactly one child
    ''' named "command", that child is edited instead.
    ''' </summary>
    Shared Function Run(ByVal iDoc As XmlDocument, ByRef cNode As XmlElement, ByVal iParentNode As XmlElement, ByVal iParentForm As System.Windows.Forms.Form) As Boolean
        Dim lMDItemMainWiz As New WADdlgMaintainMItem()

        lMDItemMainWiz.MDItemNode = cNode
        lMDItemMainWiz.mOrigMDItemNode = cNode
        If lMDItemMainWiz.MDItemNode Is Nothing Then
            If iParentNode.ChildNodes.Count = 1 Then
                If iParentNode.FirstChild.LocalName = "command" Then
                    lMDItemMainWiz.mOrigMDItemNode = CType(iParentNode.FirstChild, XmlElement)
                    lMDItemMainWiz.MDItemNode = CType(iParentNode.FirstChild, XmlElement)
                End If
            End If
        End If
        lMDItemMainWiz.mXDOc = If(iParentNode Is Nothing, iDoc, iParentNode.OwnerDocument)

        If WADDialogStarter.ShowDialog(lMDItemMainWiz, Nothing, Nothing, Nothing) = DialogResult.OK Then
            cNode = lMDItemMainWiz.MDItemNode
            Log.Debug.Assert(Not cNode Is Nothing, "No information provided", "")
            If Not iParentNode Is Nothing AndAlso Not cNode Is Nothing Then
                ' Inserting before Nothing appends cNode as the parent's last child. An element
                ' already under this parent is moved to the end, not duplicated.
                iParentNode.InsertBefore(cNode, Nothing)
                ' A parent whose value attribute is exactly "%NV%" is switched to "%CHILD%" once
                ' the child is placed; any other value is left as it is.
                If iParentNode.HasAttribute("value") AndAlso iParentNode.GetAttribute("value") = "%NV%" Then
                    iParentNode.SetAttribute("value", "%CHILD%")
                End If
            End If

            Run = True
        Else
            Run = False
        End If
    End Function

End Class
