' A user control in the command wizard that chooses the target web item or data provider of a
' command and, for set-parameter commands, the web item type its parameter set is written for.
' Setting MDItemNode fills the type combo with the matching metadata items and reads the stored
' type and change flag from the command node. It then hands the node to the embedded
' cmdTargetControl and listens to the node's owner document. When the target reference in that
' document changes, the combo follows the referenced object's type. The mUpdateByMe flag separates
' changes made by this control from changes made by the user or by other code.
Imports System.Xml
Imports System.Windows.Forms
Imports com.sap.bi.et.common.BExControls2
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad
Imports com.sap.bi.et.wad.WADServices
Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.appl
Imports com.sap.bi.et.common.BExXMLServices
Imports com.sap.bi.et.common.BExSB
Imports com.sap.bi.et.wad.info

Partial Friend Class WADctlCMDItemParameterTarget

#Region "Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Public Event UpdateParameterset(ByVal iNewParameterset As BExXMLDoc)

    ' the cache for the current node
    Protected oMDItemNode As XmlElement

    ' this is only allowed to get true if the object wants to induce the firing of an update event to the parent
    Private mUpdateByMe As Boolean

    ''' <summary>
    ''' The setter does nothing when the same node is assigned again. For a new node it runs in a
    ''' fixed order: fill the combo, store the node, cache the target reference, lay out the
    ''' controls, select the type, update the wizard button, pass the node to the child, and finally
    ''' switch the document subscription.
    ''' </summary>
    Public Overridable Property MDItemNode() As XmlElement
        Get
            Return oMDItemNode
        End Get
        Set(ByVal Value As XmlElement)
            ' check if we get a different mditem node
            If oMDItemNode IsNot Value Then

                ' FillCombobox runs before oMDItemNode is replaced, so the combo already holds the
                ' right entries when SetMItemType selects one.
                If Value IsNot Nothing Then
                    FillCombobox(Value)
                End If
                oMDItemNode = Value

                ' Caches the serialized target reference so that UpdateItemTypeFromNode reacts
                ' only when the reference really changes, not on every edit to the document.
                ' mLastXML keeps its old value when the new node is Nothing.
                If oMDItemNode IsNot Nothing Then
                    ' Data provider commands store their target under TARGET_DATA_PROVIDER_REF;
                    ' every other command is read under TARGET_ITEM_REF.
                    Dim tNodeTarget As XmlElement = WADsBIXDoc.Simple.getParameterNode(oMDItemNode, If(WADcCommand.IsSetDPParameterCommand(oMDItemNode), "TARGET_DATA_PROVIDER_REF", "TARGET_ITEM_REF"))
                    If tNodeTarget IsNot Nothing Then
                        mLastXML = tNodeTarget.OuterXml
                    Else
                        mLastXML = ""
                    End If
                End If

                If WADcCommand.IsSetMItemParameterCommand(Value) Then
                    Me.cmbMItemType.Visible = True
                    Me.lblWebItemType.Visible = True
                    ' The change-type check box is shown only for set-item-only commands and only
                    ' when the backend reports at least SP13; all other commands hide it.
                    If WADcCommand.IsSetMItemOnlyParameterCommand(Value) Then
                        ' Bug 7004
                        ' only show the Changing flag if we set Item type of  generic itemds.
                        If com.sap.bi.et.wad.info.Backend.isMinimumSP13 Then
                            Me.chkChangeWebItemType.Visible = True
                        Else
                            Me.chkChangeWebItemType.Visible = False
                        End If
                    Else
                        'if not  SetItem set the DefaultValue
                        Me.chkChangeWebItemType.Visible = False
                    End If
                    ' The type combo row takes the top 32 pixels, so the target control is moved
                    ' down and shrunk by the same amount. In the else branch it fills the whole
                    ' height.
                    Me.cmdTargetControl.Top = 32
                    Me.cmdTargetControl.Height = (Me.Height - 32)
                    ' This runs after oMDItemNode has been assigned, which SetMItemTypewithDefault
                    ' relies on when it creates a missing parameter node.
                    SetMItemType(Value)
                Else
                    Me.cmbMItemType.Visible = False
                    Me.lblWebItemType.Visible = False
                    Me.chkChangeWebItemType.Visible = False
                    Me.cmdTargetControl.Top = 0
                    Me.cmdTargetControl.Height = (Me.Height)
                End If

                ' Must run after the combo's visibility is set, because UpdateButtonState branches
                ' on it.
                UpdateButtonState()

                ' set the the nodes below, otherwise they will use the old selected item
                cmdTargetControl.MDItemNode = Value
                ' Assigning the WithEvents field moves the NodeChanged and NodeInserted handlers
                ' to the new owner document; Nothing detaches them.
                If Value IsNot Nothing Then
                    mItemNodeDoc = Value.OwnerDocument
                Else
                    mItemNodeDoc = Nothing
                End If

            End If
        End Set
    End Property

    ''' <summary>
    ''' Picks the fallback type from the command kind: ANALYSIS_ITEM for item parameter commands,
    ''' QUERY_VIEW_DATA_PROVIDER for data provider parameter commands. Any other command only raises
    ''' a debug assertion and leaves the combo unchanged.
    ''' </summary>
    Private Sub SetMItemType(ByVal iValue As XmlElement)
        ' This is an update function for the WebItem type 
        If WADcCommand.IsSetItemParameterCommand(iValue) Then
            SetMItemTypewithDefault(iValue, "ANALYSIS_ITEM")
            Exit Sub

        ElseIf WADcCommand.IsSetDPParameterCommand(iValue) Then
            SetMItemTypewithDefault(iValue, "QUERY_VIEW_DATA_PROVIDER")
            Exit Sub
        Else
            Log.Debug.Assert("strange Command", "No information provided", "")
        End If
    End Sub

    ''' <summary>
    ''' Shows the type stored in the command's parameter node, or iDefaultType when there is no node
    ''' or no type attribute. Default selections are made with mUpdateByMe set, so the combo handler
    ''' does not write them back. A stored type is selected without that guard, so its
    ''' SelectedIndexChanged writes the same type back.
    ''' </summary>
    Private Sub SetMItemTypewithDefault(ByVal iValue As XmlElement, ByVal iDefaultType As String)
        'First check that this is the proper item type for parameter
        If iValue Is Nothing Then
            'Don't work with null node trivial
            Dim tOld As Boolean = mUpdateByMe
            mUpdateByMe = True
            SetComboTypeName(iDefaultType)
            mUpdateByMe = tOld
            Exit Sub
        End If
        ' get the parameter set

        Dim tParameterNode As XmlElement = WADcCommand.getMItemParameterNode(iValue)
        ' With no parameter node yet, one is created with the default type. Without it the
        ' wizard's Next button would stay disabled.
        If tParameterNode Is Nothing Then
            Dim tOld As Boolean = mUpdateByMe
            mUpdateByMe = True
            SetComboTypeName(iDefaultType)
            WADcCommand.AlignMItemParameterNodeCreating(oMDItemNode, iDefaultType)
            mUpdateByMe = tOld
            Exit Sub

        End If

        'get the ItemType
        Dim tType As String = tParameterNode.GetAttribute("type")
        If tType <> String.Empty Then
            SetComboTypeName(tType)
        Else
            Dim tOld As Boolean = mUpdateByMe
            mUpdateByMe = True
            SetComboTypeName(iDefaultType)
            mUpdateByMe = tOld
        End If

        'In some commands we can make the change type optional !!!!!!!!
        Dim tchangeType As String = tParameterNode.GetAttribute("changetype")
        ' The changetype attribute becomes the check box state. An empty attribute means checked,
        ' and a value Boolean.Parse rejects also counts as true. For example, "false" unchecks the
        ' box, while "no" leaves it checked. When Checked actually changes, CheckedChanged writes
        ' the value back to the node.
        If tchangeType <> String.Empty Then
            Dim tbchangeType As Boolean = True
            Try
                tbchangeType = Boolean.Parse(tchangeType)
            Catch ex As Exception
            End Try
            If tbchangeType Then
                Me.chkChangeWebItemType.Checked = True
            Else
                Me.chkChangeWebItemType.Checked = False
            End If
        Else
            Me.chkChangeWebItemType.Checked = True
        End If
    End Sub


    ''' <summary>
    ''' Selects the combo entry whose key equals iTypeNAme. A type with no entry in the list only
    ''' triggers a debug failure and leaves the previous selection.
    ''' </summary>
    Private Sub SetComboTypeName(ByVal iTypeNAme As String)
        'Search and select the right item 
        For Each tCi As BExComboItem In Me.cmbMItemType.xComboItems
            If tCi.Key = iTypeNAme Then
                Me.cmbMItemType.SelectedItem = tCi
                Exit Sub
            End If
        Next
        'At this point should never get
        Log.Debug.Fail("Unknown type? " & iTypeNAme, "")

    End Sub

    ''' <summary>
    ''' Localized captions are loaded from text keys, with English fallbacks, when the control
    ''' loads.
    ''' </summary>
    Private Sub ctlCMDItemParameterTarget_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.lblWebItemType.Text = WADR3Text.WADText("807", "Web Item Type")
        'Bug7104
        Me.chkChangeWebItemType.Text = WADR3Text.WADText("X30", "Change Object Type (default)")
    End Sub

    ''' <summary>
    ''' Rebuilds the combo from all metadata items. Data provider commands list only items of class
    ''' "DP" and item commands only class "ITE". Entries are sorted by key, and a missing caption is
    ''' replaced by the key.
    ''' </summary>
    Private Sub FillCombobox(ByVal iValue As XmlElement)
        Log.Trace.Assert((iValue IsNot Nothing), "No information provided")
        Dim tTypeKindofTabletoBeisplayed As WADcCommand.EnumSetMItemCommandType = WADcCommand.GetSetMItemType(iValue)
        Select Case tTypeKindofTabletoBeisplayed
            ' Commands of the no-type kind get an empty combo and nothing else.
            Case WADcCommand.EnumSetMItemCommandType.setMItemNoType
                'here nothing to show
                Me.cmbMItemType.Clear()
                Exit Sub
        End Select
        Log.Trace.Assert(tTypeKindofTabletoBeisplayed <> WADcCommand.EnumSetMItemCommandType.setMItemNoType, " Illegal ItemType")

        Dim tNewItem As String
        Dim tColItems As New ArrayList(WADcMetadata.hshMItems.Keys.Count)
        ' first, gather sorted entries in temporary Array List
        For Each tNewItem In WADcMetadata.hshMItems.Keys
            If tTypeKindofTabletoBeisplayed = WADcCommand.EnumSetMItemCommandType.setDPParameters Then
                'Currently only DataProvider
                If WADcMetadata.getMItem(tNewItem).ItemClass = "DP" Then
                    tColItems.Add(tNewItem)
                End If
            ElseIf tTypeKindofTabletoBeisplayed = WADcCommand.EnumSetMItemCommandType.setItemParameters Then
                'Currently only Items
                If WADcMetadata.getMItem(tNewItem).ItemClass = "ITE" Then
                    tColItems.Add(tNewItem)
                End If
            Else
                Log.Debug.Fail("Should not get here", "")
            End If
        Next ' tNewItem

        ' Sorting the collected key strings before adding them keeps the combo in key order,
        ' whatever order the metadata table returns.
        tColItems.Sort()

        Me.cmbMItemType.Clear()
        For Each tNewItem In tColItems
            ' Items in the IGR_HIDDEN_ITEMS group are skipped unless the UnhideHidden application
            ' setting is on.
            If PubSettings.AppSettings.UnhideHidden OrElse WADcMetadata.getMItem(tNewItem).Groupname <> "IGR_HIDDEN_ITEMS" Then
                ' do not display these groups in the design in the design
                ' it does not make any sense to handle them here...
                Dim tDummyIconIndex As Integer = WADsMDItemMetaDataParameter.MDITEMIconIndex(tNewItem)
                Dim tNEwItemData As WADsMDItemMetaDataParameter.MDItem = WADsMDItemMetaDataParameter.GetMDItem(tNewItem)
                Dim tNewRow As New BExComboItem()
                Dim tImage As Bitmap = WADsMDItemMetaDataParameter.MDITEMIcon(tNewItem)
                'Bug 6815
                Dim tdisplayName As String = WADcMetadata.getMItem(tNewItem).Caption
                'In some cases no Caption is maintained
                If tdisplayName = String.Empty Then
                    tdisplayName = tNewItem
                End If
                tNewRow = New BExComboItem(tNewItem, tdisplayName, tImage, tImage, 0)
                Me.cmbMItemType.xComboItems.Add(tNewRow)
            End If
        Next


    End Sub

    ' changing the Item Type
    Private Sub cmbMItemType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMItemType.SelectedIndexChanged
        Dim tMItem As BExComboItem
        tMItem = CType(cmbMItemType.SelectedItem, BExComboItem)
        'The value has change update all informations 
        If Not mUpdateByMe Then
            ' Only user-driven selections get here; changes made by this control are filtered out
            ' by mUpdateByMe. A cleared selection only refreshes the button state, while a real
            ' one creates or aligns the parameter node for the chosen key.
            If tMItem Is Nothing Then
                UpdateButtonState()
                Exit Sub
            End If
            WADcCommand.AlignMItemParameterNodeCreating(oMDItemNode, tMItem.Key)
            UpdateButtonState()
        End If
    End Sub

    ' changing the Change Type
    Private Sub chkChangeWebItemType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkChangeWebItemType.CheckedChanged
        ' Writes the check box state as the literal "true" or "false" into the changetype
        ' attribute, which SetMItemTypewithDefault reads back with Boolean.Parse.
        If oMDItemNode IsNot Nothing Then
            Dim tCheckedState As String
            If Me.chkChangeWebItemType.Checked Then
                tCheckedState = "true"
            Else
                tCheckedState = "false"
            End If
            WADcCommand.AlignMItemParameterNodeCreating(oMDItemNode, "changetype", tCheckedState)
        End If
    End Sub

    ''' <summary>
    ''' Returns the selected combo key, or an empty string when nothing is selected.
    ''' </summary>
    Private Function getcmbItemTypeSelectedType() As String
        Dim tMItem As BExComboItem
        tMItem = CType(cmbMItemType.SelectedItem, BExComboItem)
        If tMItem Is Nothing Then
            Return String.Empty
        End If
        Return tMItem.Key
    End Function

    ''' <summary>
    ''' Updates the parameter node first and then the combo. This does nothing if the requested type
    ''' is already selected.
    ''' </summary>
    Private Sub setcmbItemTypeSelectedType(ByVal iType As String)
        Dim tMItem As BExComboItem
        tMItem = CType(cmbMItemType.SelectedItem, BExComboItem)
        If tMItem Is Nothing OrElse tMItem.Key <> iType Then
            'First SetValue to the comboItem and then search and select the right item  
            Dim tOld As Boolean = mUpdateByMe
            ' The parameter node is aligned while mUpdateByMe is set, so the document events this
            ' raises do not start UpdateItemTypeFromNode again.
            mUpdateByMe = True
            WADcCommand.AlignMItemParameterNodeCreating(oMDItemNode, iType)
            mUpdateByMe = tOld

            ' The combo selection is made with mUpdateByMe at its earlier value. Called from
            ' UpdateItemTypeFromNode, that value is True, so the selection handler does not align
            ' the node a second time.
            For Each tCi As BExComboItem In Me.cmbMItemType.Items
                If tCi.Key = iType Then
                    Me.cmbMItemType.SelectedItem = tCi
                    UpdateButtonState()
                    mUpdateByMe = tOld
                    Exit Sub
                End If
            Next
            mUpdateByMe = tOld
            UpdateButtonState()
        End If
    End Sub

    ' the cache for the current node
    Private WithEvents mItemNodeDoc As XmlDocument
    ''' <summary>
    ''' Serialized XML of the command's target reference parameter as last seen, compared on every
    ''' document change.
    ''' </summary>
    Private mLastXML As String = ""

    ''' <summary>
    ''' Any change or insert anywhere in the owner document goes through the same check. The node
    ''' passed in is not used for filtering.
    ''' </summary>
    Private Sub mItemNodeDoc_NodeChanged(ByVal sender As Object, ByVal e As XmlNodeChangedEventArgs) Handles mItemNodeDoc.NodeChanged
        UpdateItemTypeFromNode(e.Node)
    End Sub

    Private Sub mItemNodeDoc_NodeInserted(ByVal sender As Object, ByVal e As XmlNodeChangedEventArgs) Handles mItemNodeDoc.NodeInserted
        UpdateItemTypeFromNode(e.Node)
    End Sub

    ''' <summary>
    ''' Makes the type combo follow the type of the referenced web item or data provider whenever
    ''' the target reference in the document changes.
    ''' </summary>
    Private Sub UpdateItemTypeFromNode(ByVal iNode As XmlNode)
        'in any case, do not react if the control is already invisible or if we made the change ourselves
        If Not Visible OrElse mUpdateByMe OrElse Not Me.cmbMItemType.Visible Then
            Exit Sub
        End If

        ' Cheap checks come first, and the serialized XML is compared only for item or data
        ' provider parameter commands, because this handler fires on every node change in the
        ' whole document.
        If Not WADcCommand.IsSetItemParameterCommand(oMDItemNode) AndAlso Not WADcCommand.IsSetDPParameterCommand(oMDItemNode) Then
            Exit Sub
        End If

        ' only now, when we know that it's one of those comands we are handling, do a string matching...
        ' this functionc could be called on any node change in the node tree
        mUpdateByMe = True
        Dim tIsDPCommand As Boolean = WADcCommand.IsSetDPParameterCommand(oMDItemNode)
        Dim tNodeTarget As XmlElement = WADsBIXDoc.Simple.getParameterNode(oMDItemNode, If(tIsDPCommand, "TARGET_DATA_PROVIDER_REF", "TARGET_ITEM_REF"))
        ' Only a changed target reference leads on. For example, if the reference now points to a
        ' different item whose type attribute is X, the cache is refreshed and the combo and
        ' parameter node switch to X. An unchanged reference, or one that cannot be dereferenced,
        ' changes nothing.
        If tNodeTarget IsNot Nothing AndAlso tNodeTarget.OuterXml <> mLastXML Then
            mLastXML = tNodeTarget.OuterXml
            If tIsDPCommand Then
                tNodeTarget = WADsBIXDoc.dereferenceDPRefToDPNode(tNodeTarget)
            Else
                tNodeTarget = WADsBIXDoc.dereferenceItemRefToItemNode(tNodeTarget)
            End If
            If tNodeTarget IsNot Nothing Then
                Dim tItemType As String = tNodeTarget.GetAttribute("type")
                ' A target without a type attribute leaves the current selection as it is.
                If tItemType = String.Empty Then
                    mUpdateByMe = False
                    Exit Sub
                End If
                If tItemType <> Me.getcmbItemTypeSelectedType Then
                    Me.setcmbItemTypeSelectedType(tItemType)
                End If
            End If
        End If
        ' Every path that sets the flag at the start clears it here or in the early exit above.
        ' The flag is always set back to False, not to its earlier value.
        mUpdateByMe = False
    End Sub

    ' the value has changed. Invoke all necessary actions
    Private Sub UpdateButtonState()
        ' With the type combo hidden, the wizard's Next button is always enabled. With it shown, a
        ' mismatch warning may be shown, and Next is enabled only once a parameter node exists.
        ' The parent form must be the command wizard for the cast to work.
        If Not Me.cmbMItemType.Visible Then
            'here we now need for the search Window anyhow 
            DirectCast(Me.ParentForm, WADdlgBICommandWizard).btnNext.Enabled = True
        Else
            'do not allow finishing the command wiyth the item type, if the parameterset is incomplete
            AlertMisMatchItemType()
            DirectCast(Me.ParentForm, WADdlgBICommandWizard).btnNext.Enabled = (WADcCommand.getMItemParameterNode(Me.oMDItemNode) IsNot Nothing)
        End If ' Me.cmbItemType.Visible
    End Sub


    ''' <summary>
    ''' Compares the type stored in the parameter set with the type of the object its command
    ''' targets and shows a status bar warning when they differ. It shows a different warning when
    ''' the target reference cannot be resolved. A missing parameter node or target reference shows
    ''' no warning.
    ''' </summary>
    Private Sub AlertMisMatchItemType()
        Dim tParameterNode As XmlElement = WADcCommand.getMItemParameterNode(oMDItemNode)
        If tParameterNode IsNot Nothing Then
            Dim tMDItemName As String = tParameterNode.LocalName
            ' The element name of the parameter node tells the two cases apart. For
            ' cmd_item_parameters the parent command's TARGET_ITEM_REF is used, and for
            ' cmd_data_provider_parameters its TARGET_DATA_PROVIDER_REF.
            Select Case tMDItemName
                Case "cmd_item_parameters"
                    Dim tParameterItemType As String = tParameterNode.GetAttribute("type")
                    ' get the parameterset
                    Dim tNodeCommand As XmlElement = CType(tParameterNode.ParentNode, XmlElement)
                    Log.Debug.Assert((tNodeCommand IsNot Nothing), "No information provided", "")
                    Dim tNodeItem As XmlElement = WADsBIXDoc.Simple.getParameterNode(tNodeCommand, "TARGET_ITEM_REF")
                    If tNodeItem IsNot Nothing Then
                        ' The value attribute of the reference is the name put into the warning
                        ' text through the &1 placeholder.
                        Dim tItemName As String = tNodeItem.GetAttribute("value")
                        Dim tWADItem As XmlElement = WADsBIXDoc.dereferenceItemRefToItemNode(tNodeItem)
                        If tWADItem IsNot Nothing Then
                            Dim tItemType As String = tWADItem.GetAttribute("type")
                            ' Types are compared as exact strings. For example, a parameter type
                            ' of ANALYSIS_ITEM against a target whose type attribute is empty also
                            ' counts as a mismatch.
                            If tParameterItemType <> tItemType Then
                                BExSBMgr.SetStatusBarWAD(BExSBMsg.EnumBEXSBState.WarningState, _
                                   WADR3Text.WADText("C11", "Web item type of web item &1 (&2) does not match command parameter type &3", tItemName, tParameterItemType, tItemType), _
                                   BExSBMsg.EnumBEXSBFocusBehaviour.NoFocus)
                            End If
                        Else
                            BExSBMgr.SetStatusBarWAD(BExSBMsg.EnumBEXSBState.WarningState, _
                              WADR3Text.WADText("C12", "Web item type of Web item &1 can not be determined (adjust type &2)", tItemName, tParameterItemType), _
                              BExSBMsg.EnumBEXSBFocusBehaviour.NoFocus)
                        End If
                    End If
                    Exit Select
                Case "cmd_data_provider_parameters"
                    Dim tParameterDPType As String = tParameterNode.GetAttribute("type")
                    ' get the parameterset
                    Dim tNodeCommand As XmlElement = CType(tParameterNode.ParentNode, XmlElement)
                    Log.Debug.Assert((tNodeCommand IsNot Nothing), "No information provided", "")
                    Dim tNodeDP As XmlElement = WADsBIXDoc.Simple.getParameterNode(tNodeCommand, "TARGET_DATA_PROVIDER_REF")
                    If tNodeDP IsNot Nothing Then
                        Dim tDPName As String = tNodeDP.GetAttribute("value")
                        Dim tWADDP As XmlElement = WADsBIXDoc.dereferenceDPRefToDPNode(tNodeDP)
                        If tWADDP IsNot Nothing Then
                            Dim tDPType As String = tWADDP.GetAttribute("type")
                            If tParameterDPType <> tDPType Then
                                BExSBMgr.SetStatusBarWAD(BExSBMsg.EnumBEXSBState.WarningState, _
                                   WADR3Text.WADText("650", "Web data provider type of web data provider &1 (&2) does not match command parameter type &3", tDPName, tParameterDPType, tDPType), _
                                   BExSBMsg.EnumBEXSBFocusBehaviour.NoFocus)
                            End If
                        Else
                            BExSBMgr.SetStatusBarWAD(BExSBMsg.EnumBEXSBState.WarningState, _
                              WADR3Text.WADText("651", "Web data provider type of Web data provider &1 can not be determined (adjust type &2)", tDPName, tParameterDPType), _
                              BExSBMsg.EnumBEXSBFocusBehaviour.NoFocus)
                        End If
                    End If

                ' Any other parameter element name only triggers a trace failure.
                Case Else
                    Log.Trace.Fail("Illegal Parameterset ", "")

            End Select
        End If
    End Sub

    ' release all releaseable resources
    Friend Sub Terminate()
        ' The embedded target control is released first. Clearing mItemNodeDoc then unhooks the
        ' document event handlers, so the disposed control no longer reacts to edits.
        If cmdTargetControl IsNot Nothing Then
            cmdTargetControl.Terminate()
        End If

        ' detach host
        mItemNodeDoc = Nothing
    End Sub

End Class
