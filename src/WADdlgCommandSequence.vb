' A dialog that lists the command elements under one XML parent element, numbered in document
' order, and lets the user insert, edit, delete, delete all and reorder them. Every button changes
' the XML under mParentNode directly and then calls ReInit, which rebuilds the list from that XML
' and restores the selection by index. The shared Run entry points first clone the caller's parent
' element and edit only the clone, either through the single-command wizard or through this
' dialog. The clone is committed back only on Finished or FinishedContinue; Deleted clears the
' real commands and Cancel leaves them untouched. The value "%NV%" marks a parameter that holds no
' commands.
Imports System.Xml

Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.appl
Imports com.sap.bi.et.common.appl.Log
Imports com.sap.bi.et.common.BExXMLServices
Imports com.sap.bi.et.wad.WADBackend
Imports com.sap.bi.et.wad.WADServices
Imports com.sap.bi.et.wad.wadconst

''' <summary>
''' Implements the dialog to maintain orders of commands.
''' </summary>
Public Class WADdlgCommandSequence

    ''' <summary>
    ''' The element whose command children are listed. It must be set before the form loads, because
    ''' Init walks its ChildNodes.
    ''' </summary>
    Private mParentNode As System.Xml.XmlElement
    ''' <summary>
    ''' Tracks the row last reported by SelectedIndexChanged; it is Nothing while no row is
    ''' selected.
    ''' </summary>
    Private mSelListViewItem As CommandListViewItem

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Localizes all captions and button images, then calls Init to fill the list from mParentNode.
    ''' </summary>
    Private Sub ctlOrderCommand_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnOK.Text = WADR3Text.cOK
        btnCancel.Text = WADR3Text.cCANCEL
        Me.AcceptButton = btnOK

        btnMaintain.Text = WADR3Text.WADText("901", "Edit")
        btnInsert.Text = WADR3Text.WADText("802", "Insert")
        btnDelete.Text = WADR3Text.WADText("016", "Delete")

        ' Text 824 substitutes the Delete and Edit button captions for &1 and &2, so those
        ' captions must already be set above.
        txtTopName.Text = WADR3Text.WADText("814", "Edit the Command Sequence")
        txtTopDescription.Text = WADR3Text.WADText("823", "Add new commands and determine the sequence of commands with the" & _
                    " arrow keys.") & " " & WADR3Text.WADText("824", "To delete or change existing commands," & _
                    " select the command and choose '&1' or '&2'", btnDelete.Text, btnMaintain.Text)

        lcoCommandName.Text = WADR3Text.WADText("552", "Command name")
        lcoDescription.Text = WADR3Text.WADText("435", "Description")
        lcoNr.Text = WADR3Text.WADText("550", "No.")

        btnDeleteAll.Text = WADR3Text.WADText("568", "Delete All")

        btnMvDown.ImageList = BExSharedImageList.SmallImageList
        btnMvDown.ImageIndex = 571
        btnMvDown.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter

        btnMvUp.ImageList = BExSharedImageList.SmallImageList
        btnMvUp.ImageIndex = 572
        btnMvUp.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter

        ' The detail panel stays empty until a selection fills it in SelectedIndexChanged.
        txtObjectInfo.Text = ""
        txtObjectLongText.Text = ""
        pctObjectLogo.Image = Nothing

        Init()

    End Sub

#Region "Properties"
    Public Property ParentNode() As System.Xml.XmlElement
        Get
            Return mParentNode
        End Get
        Set(ByVal Value As System.Xml.XmlElement)
            Me.mParentNode = Value
        End Set
    End Property
    ''' <summary>
    ''' The outcome that RunMultipleCommands reads after the dialog has closed. It starts as Cancel,
    ''' so any close that does not pass through OK or Delete All reports Cancel.
    ''' </summary>
    Private DialogCommandResult As EnumCommandEditResult = EnumCommandEditResult.Cancel

    ''' <summary>
    ''' Returns the index of the first selected row, or -1 when nothing is selected. The setter
    ''' selects and focuses the row; an out-of-range value only traces a failure and changes
    ''' nothing.
    ''' </summary>
    Private Property SelectedIndex() As Integer
        Get
            If lsvCommands.SelectedIndices Is Nothing OrElse lsvCommands.SelectedIndices.Count <= 0 Then
                Return -1
            Else
                Return lsvCommands.SelectedIndices.Item(0)
            End If
        End Get
        Set(ByVal Value As Integer)
            If Value < 0 Or Value >= lsvCommands.Items.Count Then
                Log.Trace.Fail("Invalid Index" & Value.ToString, "")
            Else
                lsvCommands.Items(Value).Selected = True
                lsvCommands.Items(Value).Focused = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Is -1 when the list is empty, so an empty list and a missing selection both lead
    ''' btnInsert_Click to append.
    ''' </summary>
    Private ReadOnly Property LastIndex() As Integer
        Get
            Return lsvCommands.Items.Count - 1
        End Get
    End Property

    ''' <summary>
    ''' The cast holds because Init adds only CommandListViewItem rows to the list.
    ''' </summary>
    Private Function GetSelectedItem() As CommandListViewItem
        If lsvCommands.SelectedItems Is Nothing OrElse lsvCommands.SelectedItems.Count <= 0 Then
            Return Nothing
        Else
            Return CType(lsvCommands.SelectedItems(0), CommandListViewItem)
        End If
    End Function

    Private Sub SetSelectedIndex(ByVal iIndex As Integer)
    End Sub

#End Region 'Properties 

    ''' <summary>
    ''' One list row per command element. Text is the 1-based position, Tag holds the element, and
    ''' two subitems show the caption and description looked up by the element's type attribute.
    ''' </summary>
    Friend Class CommandListViewItem
        Inherits ListViewItem

        Private Shared sHshQuality As New Hashtable
        ''' <summary>
        ''' Caption and description caches keyed by the raw type attribute and shared by all rows.
        ''' Reset does not touch them, so texts looked up once survive every later Init.
        ''' </summary>
        Private Shared sHshCaptionTexts As New Hashtable
        Private Shared sHshDescriptionTexts As New Hashtable

        Friend ReadOnly Property Node() As System.Xml.XmlElement
            Get
                Return CType(Me.Tag, System.Xml.XmlElement)
            End Get
        End Property

        Friend Shared Sub Reset()
            sHshQuality = New Hashtable
        End Sub

        ''' <summary>
        ''' For example, the first command (iIndex 0) shows "1". Metadata is queried with the
        ''' upper-cased type, but the cache key keeps the original case, so "abc" and "ABC" get
        ''' separate entries that hold the same texts.
        ''' </summary>
        Friend Sub New(ByVal iCommandNode As System.Xml.XmlElement, ByVal iIndex As Integer)
            Dim lCommand As String = iCommandNode.GetAttribute("type")
            Me.Text = (iIndex + 1).ToString
            Me.Tag = iCommandNode
            Dim lCaption As String
            Dim lDescription As String
            If sHshCaptionTexts.ContainsKey(lCommand) Then
                lCaption = CStr(sHshCaptionTexts.Item(lCommand))
                lDescription = CStr(sHshDescriptionTexts.Item(lCommand))
            Else
                With WADcMetadata.getMItem(lCommand.ToUpper)
                    lCaption = .Caption
                    lDescription = .Description
                    ' Empty metadata texts fall back to the type attribute itself, so a row never
                    ' shows a blank caption or description.
                    If lCaption = String.Empty Then lCaption = lCommand
                    If lDescription = String.Empty Then lDescription = lCommand

                    ' Both tables are filled together, and only after the ContainsKey miss above.
                    ' That keeps Add from meeting a duplicate key and guarantees the description
                    ' lookup succeeds whenever the caption key exists.
                    sHshCaptionTexts.Add(lCommand, lCaption)
                    sHshDescriptionTexts.Add(lCommand, lDescription)
                End With
            End If
            Me.SubItems.Add(New ListViewItem.ListViewSubItem(Me, _
             lCaption))
            Me.SubItems.Add(New ListViewItem.ListViewSubItem(Me, _
                       lDescription))

        End Sub


    End Class

    ''' <summary>
    ''' Finished and FinishedContinue both accept the edit; FinishedContinue also asks for one more
    ''' command to be inserted afterwards. The code compares these values by name only, never by
    ''' their numbers.
    ''' </summary>
    Public Enum EnumCommandEditResult As Integer
        Cancel = 0
        Finished = 1
        Deleted = 3
        FinishedContinue = 2
    End Enum

    ''' <summary>
    ''' Rebuilds the whole list from mParentNode. Clearing the list drops the selection, so
    ''' SelectedIndexChanged is called directly to disable the buttons and clear the detail panel.
    ''' Any exception, for example one caused by a missing parent, is shown in a message box instead
    ''' of being thrown.
    ''' </summary>
    Friend Sub Init()

        Try
            Me.Text = WADR3Text.WADText("720", "Command list editing")
            Dim lOldIndex As Integer = Me.SelectedIndex
            Me.lsvCommands.Items.Clear()
            CommandListViewItem.Reset()
            Dim lNode As System.Xml.XmlNode
            Dim i As Integer = 0
            ' i counts command nodes only, so list index n matches the n-th command child that
            ' getNthCommandChild returns in the move handlers. Children that are not commands are
            ' skipped and use no number.
            For Each lNode In Me.mParentNode.ChildNodes
                If WADsBIXDoc.isCommandNode(lNode) Then
                    Dim LListViewItem As New CommandListViewItem(CType(lNode, System.Xml.XmlElement), i)
                    i += 1
                    Me.lsvCommands.Items.Add(LListViewItem)
                End If
            Next
            lsvCommands_SelectedIndexChanged(Nothing, Nothing)
        Catch e As Exception
            MsgBox(e.Message, MsgBoxStyle.OkOnly, Nothing)
        End Try
    End Sub

    Private Sub ReInit()
        Init()
    End Sub

#Region "Custom Methods"
    ''' <summary>
    ''' Runs the command wizard to create a command at lIndex, which is the end of the list by
    ''' default. Resetting DialogResult to None keeps this dialog open, because the Closing handler
    ''' cancels any close while the result is None.
    ''' </summary>
    Public Sub appendItem(Optional ByVal iInsertBefore As Integer = -1)

        Dim lNode As XmlElement
        Dim lIndex As Integer
        If iInsertBefore = -1 Then
            lIndex = Me.lsvCommands.Items.Count
        Else
            lIndex = iInsertBefore
        End If
        Me.DialogResult = DialogResult.None

        ' On Finished, the list is rebuilt and the new row at lIndex is selected; for example,
        ' inserting before index 2 selects the new row 2. FinishedContinue does the same and then
        ' calls btnInsert_Click, which starts another wizard after that row. This chains inserts
        ' until the user stops continuing.
        Select Case WADdlgBICommandWizard.Run(lNode, Me.mParentNode, True, True, Me.Owner, Nothing, lIndex)
            Case EnumCommandEditResult.Finished
                ' All fine.
                Me.ReInit()
                Me.SelectedIndex = lIndex
            Case EnumCommandEditResult.FinishedContinue
                Me.ReInit()
                Me.SelectedIndex = lIndex
                ' Another command must be inserted
                btnInsert_Click(Nothing, Nothing)
            Case EnumCommandEditResult.Deleted
                Trace.Fail("Delete?", "")
            Case EnumCommandEditResult.Cancel
                Return
            Case Else
                Trace.Fail("Never", "")
        End Select

        Me.Refresh()
    End Sub

#End Region 'Custom Methods

#Region " Event Handling "
    ''' <summary>
    ''' A double-click only edits a selected row; a double-click on empty space does nothing.
    ''' </summary>
    Private Sub lsvCommands_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsvCommands.DoubleClick

        If Not (lsvCommands.SelectedItems Is Nothing OrElse lsvCommands.SelectedItems.Count = 0) Then
            btnMaintain_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' OnClick - Event-Procedure for btnCancel.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Setting a result lets the Closing handler allow the close. Hide ends the modal display
        ' while keeping the form, so DialogCommandResult can still be read.
        Me.DialogResult = DialogResult.Cancel
        DialogCommandResult = EnumCommandEditResult.Cancel
        Me.Hide()

    End Sub
    ''' <summary>
    ''' With no parent or no commands, Deleted is reported at once without asking. Otherwise the
    ''' user must confirm, and the commands under mParentNode are removed before Deleted is
    ''' reported. DialogResult is not set here; callers read DialogCommandResult.
    ''' </summary>
    Private Sub btnDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteAll.Click
        If mParentNode Is Nothing OrElse WADsBIXDoc.countCommandChildren(mParentNode) = 0 Then
            DialogCommandResult = EnumCommandEditResult.Deleted
            Me.Hide()
            Return
        End If
        If MsgBox(WADR3Text.WADText("833", "Delete all Commands?"), MsgBoxStyle.OKCancel, Nothing) = MsgBoxResult.Ok Then
            DeleteAllCommandChildren(mParentNode)
            DialogCommandResult = EnumCommandEditResult.Deleted
            Me.Hide()
        End If
    End Sub
    ''' <summary>
    ''' OnClick - Event-Procedure for btnOK.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
        DialogCommandResult = EnumCommandEditResult.Finished
        Me.Hide()
    End Sub


    ''' <summary>
    ''' Any close attempted while DialogResult is None or Ignore is cancelled. Only the paths that
    ''' set a result, or that hide the form, end the dialog.
    ''' </summary>
    Private Sub ctlOrderCommand_Closing(ByVal sender As System.Object, _
                               ByVal e As System.ComponentModel.CancelEventArgs) _
                               Handles MyBase.Closing

        If Me.DialogResult = DialogResult.Ignore Or Me.DialogResult = DialogResult.None Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Gives the description column the width left beside the name column. When item count times
    ''' (font height + 5) exceeds the list height, a vertical scrollbar is assumed and 19 pixels are
    ''' reserved. For example, a font height of 13 with 10 items gives 180 &gt; 150, so a 400-pixel
    ''' list with a 150-pixel name column leaves 400 - 19 - 150 = 231.
    ''' </summary>
    Private Sub lsvCommands_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsvCommands.Resize
        Dim lWidth As Integer = Me.lsvCommands.Width
        Dim lListed As Double = 5
        If (Me.lsvCommands.Font.Height + lListed) * Me.lsvCommands.Items.Count > Me.lsvCommands.Height Then
            'scrollbar, no place for status 
            lWidth -= 19
        End If
        lWidth -= Me.lcoCommandName.Width
        Me.lcoDescription.Width = lWidth
    End Sub

    ''' <summary>
    ''' Init and btnMaintain_Click also call this directly with Nothing arguments. With no
    ''' selection, it disables all item buttons and clears the panel. Otherwise it enables them and
    ''' shows the metadata caption with the item name, the description, the compact XML and the
    ''' command icon.
    ''' </summary>
    Private Sub lsvCommands_SelectedIndexChanged(ByVal sender As System.Object, ByVal eargs As System.EventArgs) Handles lsvCommands.SelectedIndexChanged
        If lsvCommands.SelectedItems Is Nothing OrElse lsvCommands.SelectedItems.Count = 0 Then
            Me.btnHelp.Enabled = False
            Me.btnDelete.Enabled = False
            Me.btnMaintain.Enabled = False
            Me.btnMvDown.Enabled = False
            Me.btnMvUp.Enabled = False
            mSelListViewItem = Nothing

            Me.txtObjectInfo.Text = ""
            Me.txtObjectLongText.Text = ""
            Me.txtCmdDetails.Text = ""
            Me.pctObjectLogo.Image = Nothing
        Else
            mSelListViewItem = CType(Me.lsvCommands.SelectedItems(0), CommandListViewItem)
            Dim lNode As System.Xml.XmlElement = CType(Me.lsvCommands.SelectedItems(0).Tag, XmlElement)
            If Not lNode Is Nothing Then
                ' lNode is known to be set inside this branch, so each of these lines sets the
                ' button to True.
                Me.btnHelp.Enabled = Not lNode Is Nothing
                Me.btnDelete.Enabled = Not lNode Is Nothing
                Me.btnMaintain.Enabled = Not lNode Is Nothing
                Me.btnMvDown.Enabled = Not lNode Is Nothing
                Me.btnMvUp.Enabled = Not lNode Is Nothing

                Dim lCmdCode As String = lNode.GetAttribute("type")
                Dim lObjDict As WADcMetadata.MItemEntry = WADcMetadata.getMItem(lCmdCode)
                ' A command type that is missing from the metadata stops here, with the buttons
                ' enabled but the panel texts not refreshed.
                If lObjDict Is Nothing Then
                    Trace.Assert(lObjDict IsNot Nothing, _
                        "Command " & lCmdCode & " not found in the Metadata. Metadata inconsistency?")
                    Return
                End If
                Me.txtObjectInfo.Text = lObjDict.Caption & " [" & lObjDict.MItemName & "]"
                Me.txtObjectLongText.Text = lObjDict.Description

                Me.txtCmdDetails.Text = GetVisibleCommandRepresentation(Me.mSelListViewItem.Node)


                Try
                    ' If the icon lookup fails, the panel simply shows no picture.
                    Me.pctObjectLogo.Image = BExSharedImageList.SmallImageList.Images(Resources.WADImages.IconIndex_bicommand)
                Catch ex As Exception
                    Me.pctObjectLogo.Image = Nothing
                End Try

            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads a copy of the element's XML into its own document and transforms that copy in place
    ''' with the Generic2Compact rule, passing the tag list file as TAGLISTFILE. It then returns the
    ''' indented result, so the edited node itself is never transformed. If any step throws, the
    ''' error is logged and the indented original element is shown instead.
    ''' </summary>
    Private Function GetVisibleCommandRepresentation(ByVal lNode As System.Xml.XmlElement) As String
        Try
            Dim lDoc As New BExXMLDoc
            lDoc.LoadXml(lNode.OuterXml)
            Dim lCompactArgList As New BExXSLTArgumentList
            lCompactArgList.AddFileParam("TAGLISTFILE", Resources.TagListFile.TagListFileLocation)
            lDoc.TransformInplaceByRule(rules.Generic2Compact.Rule, lCompactArgList)
            Return BExXMLShared.IndentString(lDoc)

        Catch ex As Exception
            Trace.Exception(ex, Nothing)
            Return BExXMLShared.IndentString(lNode)
        End Try
    End Function

    ''' <summary>
    ''' OnClick - Event-Procedure for command button to system help.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal ex As System.EventArgs) _
        Handles btnHelp.Click
        ' Opens the online documentation for the selected command's type attribute.
        If Not lsvCommands.SelectedItems Is Nothing AndAlso lsvCommands.SelectedItems.Count <> 0 Then
            WADBackend.WADBackendServices.LaunchBIDocu(CType(lsvCommands.SelectedItems(0).Tag, XmlElement).GetAttribute("type"), WADBackendServices.EnumHelpServiceType.Online)
        End If
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.appendItem()
    End Sub

    ''' <summary>
    ''' With nothing selected, this acts like an insert. Otherwise the wizard edits the selected
    ''' command in place. Finished rebuilds the list and reselects the same index. FinishedContinue
    ''' selects the next row, or stays on the last one, and then inserts after it; for example,
    ''' editing index 2 of 3 keeps index 2, and btnInsert_Click then appends at the end. Deleted
    ''' rebuilds the list, which leaves no row selected.
    ''' </summary>
    Private Sub btnMaintain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMaintain.Click
        Dim lSelIndex As Integer = Me.SelectedIndex
        Dim lItem As CommandListViewItem = Me.GetSelectedItem
        If lItem Is Nothing Then
            appendItem()
            Return
        End If
        Select Case WADdlgBICommandWizard.Run(lItem.Node, Me.mParentNode, True, True, Nothing, Nothing, SelectedIndex)
            Case EnumCommandEditResult.Finished
                Me.ReInit()
                Me.SelectedIndex = lSelIndex
            Case EnumCommandEditResult.FinishedContinue
                Me.ReInit()
                ' we refer here to the back-mapped selected index,
                If lSelIndex + 1 >= Me.lsvCommands.Items.Count Then
                    Me.SelectedIndex = lSelIndex
                Else
                    Me.SelectedIndex = lSelIndex + 1
                End If
                ' another command must be inserted
                btnInsert_Click(Nothing, Nothing)
            Case EnumCommandEditResult.Deleted
                Me.ReInit()
                lsvCommands_SelectedIndexChanged(Nothing, Nothing)
            Case EnumCommandEditResult.Cancel
                    'nop
            Case Else
                Debug.Fail("NI", "")
        End Select
        Exit Sub

    End Sub

    ''' <summary>
    ''' Removes the selected command element from its parent in the XML and rebuilds the list, which
    ''' clears the selection and disables the item buttons. With nothing selected it does nothing.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If Me.GetSelectedItem Is Nothing Then
        Else
            Debug.Assert(GetSelectedItem.Tag IsNot Nothing, "No information provided", "")
            Me.GetSelectedItem.Node.ParentNode.RemoveChild(Me.GetSelectedItem.Node)
            Me.ReInit()
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected command one place later in the sequence, that is, to a higher number. For
    ''' example, at index 1 of 3 the target is command child 2, and InsertAfter moves the source
    ''' behind it, so the selection becomes 2. The last row cannot move. InsertAfter takes a node
    ''' that is already in the tree out of its old place first.
    ''' </summary>
    Private Sub btnMvUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMvUp.Click
        Dim lItem As CommandListViewItem = Me.GetSelectedItem
        If lItem IsNot Nothing Then
            Dim lIndex As Integer = Me.SelectedIndex
            If lIndex + 1 < Me.lsvCommands.Items.Count Then
                Dim lSource As System.Xml.XmlElement = lItem.Node
                Dim lTarget As System.Xml.XmlElement = _
                    WADsBIXDoc.getNthCommandChild(ParentNode, lIndex + 1)
                ParentNode.InsertAfter(lSource, lTarget)
                Me.ReInit()
                Me.SelectedIndex = lIndex + 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected command one place earlier: it is inserted before command child lIndex - 1
    ''' and reselected there. The first row cannot move.
    ''' </summary>
    Private Sub btnMvDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMvDown.Click
        Dim lItem As CommandListViewItem = Me.GetSelectedItem
        If lItem IsNot Nothing Then
            Dim lIndex As Integer = Me.SelectedIndex
            If lIndex > 0 Then
                Dim lSource As System.Xml.XmlElement = lItem.Node
                Dim lTarget As System.Xml.XmlElement = _
                    WADsBIXDoc.getNthCommandChild(ParentNode, lIndex - 1)
                ParentNode.InsertBefore(lSource, lTarget)
                Me.ReInit()
                Me.SelectedIndex = lIndex - 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inserts after the selected row; for example, with row 0 of 3 selected it calls
    ''' appendItem(1). With no selection, or with the last row selected, it appends at the end.
    ''' </summary>
    Private Sub btnInsert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInsert.Click
        Dim lIndex As Integer = Me.SelectedIndex
        If lIndex = -1 OrElse lIndex = Me.LastIndex Then
            Me.appendItem()
        Else
            Me.appendItem(lIndex + 1)
        End If
    End Sub

#End Region 'Event Handling

    Public Shared Function RunWithDoc(ByVal cDoc As XmlDocument, ByRef cNode As XmlElement, ByVal iParentForm As Form) As Boolean
        Return WADdlgBICommandWizard.RunWithDoc(cDoc, cNode, True, iParentForm)
    End Function

    ''' <summary>
    ''' Records whether the parameter already had commands, then runs the element overload on its
    ''' node. The value is set to "%NV%" when the user cancels on a parameter that had no commands,
    ''' and also whenever no command children remain afterwards.
    ''' </summary>
    Public Shared Function Run(ByRef cNode As WADcParameterInstance, _
                                ByVal iParentForm As Form, ByVal iSize As Int32(), Optional ByVal iIndex As Integer = -1) As EnumCommandEditResult
        cNode.createNode()
        Dim lNodeAlreadyExisting As Boolean = WADsBIXDoc.countCommandChildren(cNode.Node) > 0
        Dim lRet As EnumCommandEditResult = Run(cNode.Node, iParentForm, iSize)
        ' A cancelled edit of a parameter that had no commands marks it with
        ' "%NV%".
        If lRet = EnumCommandEditResult.Cancel AndAlso Not lNodeAlreadyExisting Then
            cNode.setValue("%NV%", True)
        End If
        If Not (cNode.Node Is Nothing) AndAlso WADsBIXDoc.countCommandChildren(cNode.Node) = 0 Then
            'set zero marker
            cNode.setValue("%NV%", True)
        End If
        Return lRet
    End Function

    ''' <summary>
    ''' When the parent has exactly one command, that command is handed over for editing. With none
    ''' or several, Nothing is passed and the shared Run decides between the wizard and the sequence
    ''' dialog. The zero marker is only checked when the user did not cancel.
    ''' </summary>
    Public Shared Function Run(ByVal iParentNode As XmlElement, _
                           ByVal iParentForm As Form, ByVal iSize As Int32()) As EnumCommandEditResult

        Dim lCommandChildCnt As Integer = WADsBIXDoc.countCommandChildren(iParentNode)
        Dim lCommand As XmlElement = Nothing
        If lCommandChildCnt = 1 Then
            lCommand = WADsBIXDoc.getNthCommandChild(iParentNode, 0)
        End If
        Dim lRet As EnumCommandEditResult = Run(lCommand, iParentNode, True, True, iParentForm, -1)
        If lRet <> EnumCommandEditResult.Cancel Then
            SetZeroMarkerIfEmpty(iParentNode)
        End If
        Return lRet

    End Function


#Region " private statics - multiple Command support (maintanance) "


    ''' <summary>
    ''' Makes sure the parameter has a node, runs the single-command wizard on it, and sets the
    ''' value to "%NV%" if the wizard is cancelled.
    ''' </summary>
    Private Shared Function RunSingleCommand(ByRef cNode As WADcParameterInstance, ByVal iParentForm As Form, Optional ByVal iIndex As Integer = -1) As EnumCommandEditResult
        cNode.createNode()
        Dim cLocal As XmlElement
        If RunSingleCommand(cLocal, cNode.Node, iParentForm, Nothing, iIndex) = EnumCommandEditResult.Cancel Then
            cNode.setValue("%NV%", True)
        End If
    End Function

    ''' <summary>
    ''' Runs the command wizard with both the next-command and the delete options allowed.
    ''' </summary>
    Private Shared Function RunSingleCommand(ByRef cNode As XmlElement, ByVal iParentNode As XmlElement, ByVal iParentForm As Form, ByVal iSize() As Int32, Optional ByVal iIndex As Integer = -1) As EnumCommandEditResult

        Return WADdlgBICommandWizard.Run(cNode, iParentNode, True, True, iParentForm, iSize, -1)

    End Function

    ''' <summary>
    ''' Runs the wizard. If the user asks to continue, a fresh sequence dialog opens on the same
    ''' parent, and its OK or Cancel maps to Finished or Cancel. DoEvents lets pending window
    ''' messages be processed before the modal dialog opens.
    ''' </summary>
    Private Shared Function RunSingleCommandThenSequence(ByRef cNode As XmlElement, ByVal iParentNode As XmlElement, ByVal iParentForm As Form, ByVal iSize() As Int32, Optional ByVal iIndex As Integer = -1) As EnumCommandEditResult

        Dim lRet As EnumCommandEditResult = WADdlgBICommandWizard.Run(cNode, iParentNode, True, True, iParentForm, iSize, -1)
        If lRet = EnumCommandEditResult.FinishedContinue Then
            Dim lNxt As New WADdlgCommandSequence
            lNxt.ParentNode = iParentNode
            lNxt.DialogResult = DialogResult.None
            Application.DoEvents()
            Dim ldRet As DialogResult = WADDialogStarter.ShowDialog(lNxt, iParentForm, Nothing, Nothing)
            lNxt.Dispose()
            Select Case ldRet
                Case DialogResult.OK
                    Return EnumCommandEditResult.Finished
                Case DialogResult.Cancel
                    Return EnumCommandEditResult.Cancel
                Case Else
                    Trace.Fail("Never")
            End Select
        End If
        Return lRet
    End Function

    ''' <summary>
    ''' The main method that will really transfer the values from the
    ''' master to the copied document, avoids that command nodes 
    ''' within Formatings etc are removed. Only content of the control is
    ''' moved. Purpose:
    ''' </summary>
    ''' <remarks>
    ''' There is some more information to be moved to avoid that the node's
    ''' identity must be changed, but the first purpose is to build up a command
    ''' list and to support the command sequences.
    ''' </remarks>
    Public Shared Function Run(ByRef cNode As XmlElement, ByVal iParentNode As XmlElement, _
                          ByVal iAllowNextCommand As Boolean, ByVal iAllowDelete As Boolean, _
                          ByVal iParentForm As Form, Optional ByVal iIndex As Integer = -1) As EnumCommandEditResult
        ' Requires a parent element, and a cNode that is either Nothing or a direct child of that
        ' parent. iIndex is expected to stay -1.
        Debug.Assert(iParentNode IsNot Nothing, "No information provided", "")
        Trace.Assert(cNode Is Nothing OrElse cNode.ParentNode Is iParentNode, "No information provided")
        Debug.Assert(iIndex = -1, "No information provided", "")

        ' Without the next-command option, the wizard works on the real parent directly, with no
        ' clone and no commit step.
        If Not iAllowNextCommand Then
            ' handle the case where no command list can be edited
            Return WADdlgBICommandWizard.Run(cNode, iParentNode, iAllowNextCommand, iAllowDelete, iParentForm, Nothing, iIndex)
        End If

        ' Ensure that nodes that are maintained may not be deleted 
        ' by replacing the hosted document by the changes kept
        Dim lOuterNode As XmlElement = CType(iParentNode.CloneNode(True), XmlElement)

        ' we have a reference only to the actual command node here


        Dim lOuterCmdNode As XmlElement = Nothing
            ' Finds the clone's counterpart of cNode so that edits touch only the clone; the
            ' result is Nothing when cNode is Nothing.
            lOuterCmdNode = WADsBIXDoc.getCorrespondingNode( _
                lOuterNode, iParentNode, cNode)

        Debug.Assert(cNode Is Nothing OrElse lOuterCmdNode IsNot Nothing, "No information provided", "")

        Dim lRet As EnumCommandEditResult
        Dim lStartMultiple As Boolean = True
        ' With zero or one command, the single-command wizard runs first, and the sequence dialog
        ' opens only when it returns FinishedContinue. With two or more commands, the sequence
        ' dialog opens straight away. For example, one command edited and Finished leaves
        ' lStartMultiple False and goes to the commit.
        If WADsBIXDoc.countCommandChildren(lOuterNode) <= 1 Then
            ' check if the Command Wiz may be invoked that
            ' allows to select commands in a convenient way
            lRet = RunSingleCommand(lOuterCmdNode, lOuterNode, iParentForm, Nothing, iIndex)
            If lRet = EnumCommandEditResult.FinishedContinue Then lStartMultiple = True Else lStartMultiple = False

        End If
        If lStartMultiple Then
            lRet = RunMultipleCommands(lOuterCmdNode, lOuterNode, iAllowNextCommand, iAllowDelete, iParentForm, iIndex)
        End If

        Select Case lRet
            Case EnumCommandEditResult.Finished, EnumCommandEditResult.FinishedContinue

                ' Copies the clone's content into the real parent. If the edited command still
                ' exists in the clone, cNode is re-pointed to its real counterpart. A "%NV%" value
                ' is dropped because commands now define the parameter, and it is set again only
                ' if no commands remain. Both accepting results are reported as Finished.
                CommitNode(iParentNode, lOuterNode)
                If Not lOuterCmdNode Is Nothing AndAlso lOuterCmdNode.ParentNode Is lOuterNode Then
                    ' If it was not deleted rescue also cNode
                    cNode = WADsBIXDoc.getCorrespondingNode(iParentNode, lOuterNode, lOuterCmdNode)
                End If
                If iParentNode.HasAttribute("value") AndAlso iParentNode.GetAttribute("value") = "%NV%" Then iParentNode.RemoveAttribute("value")
                Debug.Assert(cNode Is Nothing OrElse cNode.ParentNode Is iParentNode, "No information provided", "")
                SetZeroMarkerIfEmpty(iParentNode)
                RaiseAfterChangeEvent(iParentNode)
                Return EnumCommandEditResult.Finished

            Case EnumCommandEditResult.Deleted
                ' just delete all command childs
                DeleteAllCommandChildren(iParentNode)
                SetZeroMarkerIfEmpty(iParentNode)
                RaiseAfterChangeEvent(iParentNode)
                Return EnumCommandEditResult.Deleted

            ' The clone is discarded, so the real parent is left exactly as it was.
            Case EnumCommandEditResult.Cancel
                ' Nothing in the resultTempDoc has changed, , do not commit anything
                Return EnumCommandEditResult.Cancel
        End Select

        Trace.Fail("NEVER", "")
        Return EnumCommandEditResult.Cancel

    End Function

    ''' <summary>
    ''' Only an element named "param" with no command children and no value attribute gets the
    ''' "%NV%" marker. An existing value is kept, whatever it holds.
    ''' </summary>
    Private Shared Sub SetZeroMarkerIfEmpty(ByVal iNode As XmlElement)
        Dim lCnt As Integer
        If iNode.LocalName = "param" Then
            lCnt = WADsBIXDoc.countCommandChildren(iNode)
        End If
        If iNode.LocalName = "param" AndAlso lCnt = 0 AndAlso Not iNode.HasAttribute("value") Then iNode.SetAttribute("value", "%NV%")

    End Sub
    Private Shared Sub RaiseAfterChangeEvent(ByVal iNode As XmlNode)
        WADdlgBICommandWizard.RaiseAfterChangeEvent(iNode)
    End Sub
    ''' <summary>
    ''' The first argument is the element that receives the content, and the second is the one it is
    ''' copied from.
    ''' </summary>
    Private Shared Sub CommitNode(ByVal iNodeTarget As XmlElement, ByVal iNodeSource As XmlElement)

        WADdlgBICommandWizard.CommitNode(iNodeTarget, iNodeSource)
    End Sub

    ''' <summary>
    ''' Shows the sequence dialog on the given parent, which in Run is the clone, and turns the
    ''' dialog's DialogCommandResult into the return value.
    ''' </summary>
    Private Shared Function RunMultipleCommands(ByRef cNode As XmlElement, ByVal iParentNode As XmlElement, _
                                                ByVal iAllowNextCommand As Boolean, _
                                                ByVal iAllowDelete As Boolean,
                                                ByVal iParentForm As Form, Optional ByVal iIndex As Integer = -1) As EnumCommandEditResult

        ' get command sequence filtered and all the other ...
        Dim ldlg As New WADdlgCommandSequence
        ldlg.ParentNode = iParentNode
        ldlg.DialogResult = DialogResult.None

        Application.DoEvents()
        WADDialogStarter.ShowDialog(ldlg, iParentForm, Nothing, Nothing)
        ' Disposing keeps DialogCommandResult, read below.
        ldlg.Dispose()
        Select Case ldlg.DialogCommandResult
            Case WADdlgCommandSequence.EnumCommandEditResult.Cancel
                ' merge back, in case documents are equal, the merge operation
                ' does nothing, in the change case, the merge is done similar
                ' than other rendering on demand operations
                Return WADdlgCommandSequence.EnumCommandEditResult.Cancel

            Case WADdlgCommandSequence.EnumCommandEditResult.Finished
                ' Only change the resultDoc by copying the OuterDoc
                ' this is not more done here, but in the std private calling method
                ' commit the result 
                Return WADdlgCommandSequence.EnumCommandEditResult.Finished

            ' Deleting a second time does no harm, because the loop below stops once no command
            ' children remain.
            Case WADdlgCommandSequence.EnumCommandEditResult.Deleted
                DeleteAllCommandChildren(iParentNode)
                Return WADdlgCommandSequence.EnumCommandEditResult.Deleted
            Case Else
                ' never
                Trace.Fail("NEVER", "")
                Return WADdlgCommandSequence.EnumCommandEditResult.Cancel
        End Select
    End Function

    ''' <summary>
    ''' Counts again on each pass and always removes the current first command child, so the child
    ''' list is never changed while it is being enumerated. Children that are not commands stay in
    ''' place.
    ''' </summary>
    Private Shared Sub DeleteAllCommandChildren(ByVal iParentNode As XmlElement)
        While (WADsBIXDoc.countCommandChildren(iParentNode) > 0)
            Dim lCommandNode As XmlElement = WADsBIXDoc.getFirstCommandChild(iParentNode)
            lCommandNode.ParentNode.RemoveChild(lCommandNode)
        End While

    End Sub


#End Region '

End Class
