' Runs a modal wizard that edits one XML command element in three pages: pick a command type, set
' its target, then set its parameters. mStepNo (0 select, 1 target, 2 parameters, 3 finished)
' decides which page SetWizardPageVisibility shows. GoNext and GoBack move between pages and skip
' the target page when the chosen type is not a targeted command. The shared Run and RunWithDoc
' entry points pass a node in, show the dialog and write the outcome back into the document. Run
' edits a deep copy and then merges or inserts it, while RunWithDoc edits the live node. Callers
' read the outcome from DialogResultCommand (Cancel, Deleted, Finished or FinishedContinue) and
' from the form's DialogResult.
Option Strict Off
Option Explicit On
Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.appl
Imports Syncfusion.Windows.Forms
Imports Syncfusion.Windows.Forms.ButtonAdv

Imports com.sap.bi.et.wad.ui
Imports com.sap.bi.et.wad.ui.Forms
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.WADctllib
Imports com.sap.bi.et.wad.ui.Dialogs
Imports com.sap.bi.et.wad.xmlsupport
Imports com.sap.bi.et.wad.wadconst.Resources
Imports System.ComponentModel
Imports System.Xml
Imports com.sap.bi.et.common.BExXMLServices
Imports com.sap.bi.et.wad.WADServices
Imports com.sap.bi.et.wad.pageobjects

Public Class WADdlgBICommandWizard
    Inherits Forms.Form

#Region "Controls"

#End Region

#Region " Dialog Properties "
    ''' <summary>
    ''' Document in which CreateNewCommandNodeIfDifferent creates a fresh command element when the
    ''' type changes. Both entry points set it before the dialog is shown.
    ''' </summary>
    Friend WithEvents mXDoc As XmlDocument

#Region "Edited Control"
#End Region

#End Region


#Region "GUI Variables"


#End Region

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "code controlling functionality that is not feature specific"
#Region "Constants, Enums and Variables"
    Protected WithEvents oMyTemplate As pageobjects.WebTemplate
    Protected Property MyTemplate As pageobjects.WebTemplate
        Get
            Return oMyTemplate
        End Get
        Set(Value As pageobjects.WebTemplate)
            ' Assigning the same instance again is skipped, so the WithEvents field does not
            ' detach and reattach its handlers for no change.
            If Value Is oMyTemplate Then
                Exit Property
            End If
            oMyTemplate = Value
        End Set
    End Property


    ''' <summary>
    ''' Element being edited, or Nothing when a new command is to be created. It is replaced by a
    ''' new detached element when the user picks a different type.
    ''' </summary>
    Private mCommandNode As XmlElement
    Private Property CommandNode() As XmlElement
        Get
            Return mCommandNode
        End Get
        Set(ByVal Value As XmlElement)
            ' Only non-null values are checked, because Nothing is a legal state meaning no
            ' command yet.
            If Not Value Is Nothing Then
                Log.Trace.Assert(Value.LocalName = "command", "No information provided")
            End If
            mCommandNode = Value
        End Set
    End Property

    ''' <summary>
    ''' Decides whether the Next Command button appears on the parameter page.
    ''' </summary>
    Private mAllowNextCommand As Boolean = True
    Private Property AllowNextCommand() As Boolean
        Get
            Return mAllowNextCommand
        End Get
        Set(ByVal Value As Boolean)
            mAllowNextCommand = Value
        End Set
    End Property

    ''' <summary>
    ''' Together with an existing command node, decides whether Delete is offered on the target and
    ''' parameter pages.
    ''' </summary>
    Private mAllowDeleteCommand As Boolean = True
    Private Property AllowDeleteCommand() As Boolean
        Get
            Return mAllowDeleteCommand
        End Get
        Set(ByVal Value As Boolean)
            mAllowDeleteCommand = Value
        End Set
    End Property

#End Region
#Region "Methods"
#Region "Wizard Step Handling"

    ''' <summary>
    ''' Current wizard page, starting at 0. The value 3 is reached only inside GoNext and means the
    ''' wizard has finished.
    ''' </summary>
    Private mStepNo As Integer
    ''' <summary>
    ''' True only when the wizard finished from the parameter page through Next Command. Run asserts
    ''' that it matches a FinishedContinue result.
    ''' </summary>
    Private GoOnEditSecond As Boolean = False
    ''' <summary>
    ''' Outcome read by Run after the dialog closes. It defaults to Cancel, so closing the window
    ''' any other way counts as a cancel.
    ''' </summary>
    Public DialogResultCommand As WADdlgCommandSequence.EnumCommandEditResult = WADdlgCommandSequence.EnumCommandEditResult.Cancel

#Region "GUI Control of Wizard"
    Private Sub WADfrmCommandWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Reset on every load so a reused instance cannot report a stale outcome.
        DialogResultCommand = WADdlgCommandSequence.EnumCommandEditResult.Cancel


        ctlSelectCommand.tpgList.Text = "   " & WADR3Text.WADText("104", "Favourite Commands") & "   "
        ctlSelectCommand.tpgTree.Text = "   " & WADR3Text.WADText("105", "All Commands") & "   "

        ctlSelectCommand.pctObjectLogo.Visible = False
        ctlSelectCommand.RegKey = "WAD_CMD"
        ctlSelectCommand.FirstColHeader = WADR3Text.WADText("074", "Command")
        ctlSelectCommand.SecondColHeader = "CMD"
        ctlSelectCommand.ThirdColHeader = WADR3Text.WADText("073", "Description")
        ctlSelectCommand.DefaultView = View.SmallIcon
        ctlSelectCommand.LoadLeafImages = False
        ctlSelectCommand.Init(Nothing, Resources.DialogConfigCommandXDoc.DocumentElement)

        Me.Text = WADR3Text.WADText("A01", "Edit Command")
        Me.btnBack.Text = WADR3Text.cBACK
        Me.btnDelete.Text = WADR3Text.cDELETE
        Me.btnCancel.Text = WADR3Text.cCANCEL
        Me.btnNextCommand.Text = WADR3Text.WADText("910", "Next Command")

        SetWizardPageVisibility()
        ctlSelectCommand.txtObjectInfo.Text = WADR3Text.WADText("816", "Please select a command...")

        Dim longText As String = ""
        longText = WADR3Text.WADText("822", "Select one of your favourites commands or one from all available commands.") & "  " & _
                    WADR3Text.WADText("829", "Use the checkboxes in the tree to select the commands you want to have displayed in your favourite list.") & "  " & _
                    WADR3Text.WADText("A30", "You can switch views in the favourites list via the context menu or use of 'F2'.")
        ctlSelectCommand.txtObjectLongText.Text = longText

        ' For an existing command, its type is preselected and the selection page is skipped. A
        ' type of "??" counts as no selection, so the user starts on page 0 instead.
        If mCommandNode IsNot Nothing Then
            ctlSelectCommand.SelectedTypeName = mCommandNode.GetAttribute("type")
            If ctlSelectCommand.SelectedTypeName = "??" Then
                ctlSelectCommand.SelectedTypeName = Nothing
            Else
                ' Because the preselected type equals the node's type,
                ' CreateNewCommandNodeIfDifferent keeps the node, and GoNext moves to page 1 or 2.
                GoNext()
            End If
        End If


    End Sub
#End Region

    ''' <summary>
    ''' Shows the controls, button states and texts for mStepNo. Step 3 matches no case and changes
    ''' nothing.
    ''' </summary>
    Private Sub SetWizardPageVisibility()
        Select Case mStepNo
            Case 0 'Command Select
                ctlSelectCommand.Visible = True
                pnlObjectInfo.Visible = False
                pnlContent.Visible = False
                btnBack.Visible = False
                btnNext.Enabled = False
                btnNext.Text = WADR3Text.cNEXT
                btnNextCommand.Visible = False
                btnDelete.Visible = False
                txtTopName.Text = WADR3Text.WADText("953", "Select a Command")
                txtTopDescription.Text = WADR3Text.WADText("830", "Select a command from your favorites list or from a list of commands by marking the appropriate command.") & " " & _
                                         WADR3Text.WADText("826", "Once you have selected a command from the list of all commands by selecting the checkbox,") & " " & _
                                         WADR3Text.WADText("819", "the command appears in the favorites list.")
                Me.AccessibleName = txtTopName.Text & "." & txtTopDescription.Text
                ' Leaving the editors without a node on the selection page means they do not hold
                ' a command whose type may be about to change.
                ctlCommandTarget.MDItemNode = Nothing
                ctlCommandParameter.MDItemNode = Nothing
            Case 1 'Command Target Edit
                ctlSelectCommand.Visible = False
                pnlObjectInfo.Visible = True
                pnlContent.Visible = True
                ctlCommandTarget.Visible = True
                ctlCommandParameter.Visible = False
                btnBack.Visible = True
                btnNext.Enabled = True
                btnNext.Text = WADR3Text.cNEXT
                btnNextCommand.Visible = False
                btnDelete.Visible = mCommandNode IsNot Nothing AndAlso AllowDeleteCommand
                txtTopName.Text = WADR3Text.WADText("831", "Determine the Command Target (Data Provider or Web Item)") 'Determine the Command Target (Data Provider or Web Item)
                txtTopDescription.Text = WADR3Text.WADText("832", "Determine the Data Provider or Web Item to Which the Command Refers.") 'Determine the Data Provider or Web Item to Which the Command Refers.
                Me.AccessibleName = txtTopName.Text & "." & txtTopDescription.Text
                ' The target editor's node goes through Nothing before taking mCommandNode, so it
                ' gets a fresh assignment each time the page is shown, even when the node is
                ' unchanged.
                ctlCommandTarget.MDItemNode = Nothing
                ctlCommandTarget.MDItemNode = mCommandNode
                ctlCommandParameter.MDItemNode = Nothing
            Case 2 'Command Parameter Edit
                ctlSelectCommand.Visible = False
                pnlObjectInfo.Visible = True
                pnlContent.Visible = True
                ctlCommandTarget.Visible = False
                ctlCommandParameter.Visible = True
                btnBack.Visible = True
                btnNext.Enabled = True
                btnNext.Text = WADR3Text.cOK
                btnDelete.Visible = mCommandNode IsNot Nothing AndAlso AllowDeleteCommand
                ' Next Command is offered only on the last page, where finishing is possible.
                btnNextCommand.Visible = AllowNextCommand

                txtTopName.Text = WADR3Text.WADText("818", "Determine the Paramaters for the Command") 'Determine the Parameters for the Command
                ' The '&1' placeholder takes the Next Command button's text, so the hint names the
                ' button exactly as labelled.
                txtTopDescription.Text = WADR3Text.WADText("820", "Assign the required values to the parameters. ") & " " & _
                                         WADR3Text.WADText("828", "To copy the default value, leave the entry as it is.") & " " & _
                                         WADR3Text.WADText("827", "To Create a Command Sequence, Choose '&1'.", btnNextCommand.Text)
                Me.AccessibleName = txtTopName.Text & "." & txtTopDescription.Text
                ctlCommandTarget.MDItemNode = Nothing
                ctlCommandTarget.MDItemNode = mCommandNode
                ctlCommandParameter.MDItemNode = Nothing
                ctlCommandParameter.MDItemNode = mCommandNode
        End Select

    End Sub

    ''' <summary>
    ''' The first Select leaves the current page and the second enters the new one; reaching 3
    ''' closes the dialog. For example, a non-targeted command goes from step 0 to 2, and from step
    ''' 2 to 3, which finishes.
    ''' </summary>
    Private Sub GoNext(Optional ByVal iGoOnEditSecond As Boolean = False)
        ' Every exit path below resumes layout, so the suspend is always balanced.
        Me.SuspendLayout()

        ' Cleared on each call, so only the call that finishes from page 2 can set it.
        GoOnEditSecond = False

        Select Case mStepNo
            Case 0
                ' False means no type is selected, so the wizard stays on the selection page.
                If Not CreateNewCommandNodeIfDifferent() Then
                    Me.ResumeLayout()
                    Exit Sub
                End If
                ' Targeted commands get the target page; the others go directly to parameters.
                If IsTargetedCommand(mCommandNode) Then
                    mStepNo += 1
                Else
                    mStepNo += 2
                End If
            Case 1
                ctlCommandTarget.Visible = False
                ctlCommandTarget.MDItemNode = Nothing
                ' Set-item-parameter commands are tidied right after target editing, before the
                ' parameter page reads the node.
                RemoveSpuriousParametersOfCommandNodeForSetMItemParameterCommands()
                mStepNo += 1
            Case 2
                ctlCommandParameter.Visible = False
                ctlCommandParameter.MDItemNode = Nothing
                mStepNo += 1
        End Select
        Select Case mStepNo
            Case 0
                SetWizardPageVisibility()
                Me.ResumeLayout()
                Exit Sub
            Case 1
                SetWizardPageVisibility()
                Me.ResumeLayout()
                Exit Sub
            Case 2
                SetWizardPageVisibility()
                Me.ResumeLayout()
                Exit Sub
            ' Step 3 is reached only from page 2. iGoOnEditSecond is True only when the Next
            ' Command button started this call.
            Case 3

                GoOnEditSecond = iGoOnEditSecond
        End Select
        If GoOnEditSecond Then
            DialogResultCommand = WADdlgCommandSequence.EnumCommandEditResult.FinishedContinue
        Else
            DialogResultCommand = WADdlgCommandSequence.EnumCommandEditResult.Finished
        End If
        ' Setting DialogResult and hiding the form ends the modal ShowDialog, returning control to
        ' Run or RunWithDoc.
        Me.DialogResult = DialogResult.OK
        Me.ResumeLayout()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Mirrors GoNext's skip: going back from the parameters of a non-targeted command lands on the
    ''' selection page, not on the target page.
    ''' </summary>
    Private Sub GoBack()
        If mStepNo > 0 Then
            mStepNo -= 1

            If mStepNo = 1 AndAlso Not IsTargetedCommand(mCommandNode) Then
                mStepNo = 0
            End If
            SetWizardPageVisibility()
        Else : Log.Debug.Assert(False, "Attempt to go back past 0 ", "")
            btnBack.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Fills the info panel from command metadata, then keeps the current node if its type equals
    ''' the selection, so its target and parameters survive. Otherwise it detaches the old node from
    ''' its parent and creates an unattached element carrying only the new type. It returns False
    ''' only when nothing is selected.
    ''' </summary>
    Private Function CreateNewCommandNodeIfDifferent() As Boolean
        If ctlSelectCommand.SelectedTypeName Is Nothing Then
            Return False
        End If

        Dim MItemEntry As WADcMetadata.MItemEntry = WADcMetadata.getMItem(ctlSelectCommand.SelectedTypeName)
        If MItemEntry IsNot Nothing Then
            txtObjectInfo.Text = MItemEntry.Caption & " [" & MItemEntry.MItemName & "]"
            txtObjectLongText.Text = MItemEntry.Description
            ' If the shared image list lookup fails, the panel simply shows no logo.
            Try
                pctObjectLogo.Image = com.sap.bi.et.common.BExSharedImageList.SmallImageList.Images(Resources.WADImages.IconIndex_bicommand)
            Catch ex As Exception
                pctObjectLogo.Image = Nothing
            End Try
        Else
            txtObjectInfo.Text = ""
            txtObjectLongText.Text = ""
            pctObjectLogo.Image = Nothing
        End If

        If (mCommandNode IsNot Nothing) AndAlso (mCommandNode.GetAttribute("type") = ctlSelectCommand.SelectedTypeName) Then
            Return True
        End If

        ' In Run the edited node is a parentless clone, so this removal matters only for
        ' RunWithDoc, which puts a node back into the saved slot afterwards.
        If mCommandNode IsNot Nothing AndAlso mCommandNode.ParentNode IsNot Nothing Then
            mCommandNode.ParentNode.RemoveChild(mCommandNode)
        End If

        ' The new element is not inserted anywhere; the entry points place it in the document
        ' after the dialog closes.
        mCommandNode = mXDoc.CreateElement("bi", "command", "http://xml.sap.com/2005/01/bi/wad/bisp")
        mCommandNode.SetAttribute("type", ctlSelectCommand.SelectedTypeName)

        Return True

    End Function


    ''' <summary>
    ''' Acts only on set-item-parameter commands that have an item parameter node; every other
    ''' command is left unchanged.
    ''' </summary>
    Private Sub RemoveSpuriousParametersOfCommandNodeForSetMItemParameterCommands()

        If mCommandNode Is Nothing OrElse Not WADcCommand.IsSetMItemParameterCommand(mCommandNode) Then
            Exit Sub
        End If

        Dim itemParamNode As XmlElement = WADcCommand.getMItemParameterNode(mCommandNode)

        If itemParamNode IsNot Nothing Then
            WADsBIXDoc.RemoveSpuriosBIParamChildNodes(itemParamNode)
        End If

    End Sub


    ''' <summary>
    ''' When the outer XML differs, the target's attributes and children are aligned to the source
    ''' in place, so the target keeps its identity and position. Identical XML changes nothing and
    ''' raises no event.
    ''' </summary>
    Public Shared Sub CommitNode(ByVal iNodeTarget As XmlElement, ByVal iNodeSource As XmlElement)
        If iNodeTarget Is Nothing OrElse iNodeSource.OuterXml <> iNodeTarget.OuterXml Then
            If iNodeTarget Is Nothing Then
                Log.Debug.Fail("NEVER", "")
                iNodeTarget = iNodeSource
                Exit Sub
            End If

            Call BExXMLShared.AlignElementAttributes(iNodeTarget, iNodeSource)
            Call BExXMLShared.AlignChildren(iNodeTarget, iNodeSource)

            RaiseAfterChangeEvent(iNodeTarget)
        End If
    End Sub

    ''' <summary>
    ''' Only a BExXMLDoc owner is notified; a plain XmlDocument gets no after-change call.
    ''' </summary>
    Public Shared Sub RaiseAfterChangeEvent(ByVal iNode As XmlNode)
        If TypeOf iNode.OwnerDocument Is BExXMLDoc Then
            CType(iNode.OwnerDocument, BExXMLDoc).RaiseAfterChange()
        End If
    End Sub
#End Region

#Region "Call WAD Backend"

#End Region
#Region "Event Handlers"
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Message.MsgBox("No help for the wicked", MsgBoxStyle.OkOnly, Nothing)
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        GoNext()
    End Sub

    Private Sub btnNextCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextCommand.Click
        GoNext(True)
    End Sub

    ''' <summary>
    ''' Both results are set, so Run sees Cancel and RunWithDoc sees a non-OK result.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResultCommand = WADdlgCommandSequence.EnumCommandEditResult.Cancel
        Me.DialogResult = DialogResult.Cancel

        Me.Hide()
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        GoBack()
        ' GoBack only changes visibility, so the button is explicitly left enabled for further
        ' back steps.
        btnBack.Enabled = True
    End Sub

    ''' <summary>
    ''' F2 is forwarded only while the selection page is visible, where it switches the favourites
    ''' view.
    ''' </summary>
    Private Sub WADdlgBICommandWizard_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If ctlSelectCommand IsNot Nothing AndAlso ctlSelectCommand.Visible Then
            ctlSelectCommand.F2KeyDown(e)
        End If

    End Sub


#End Region

#Region "Event Handlers - Selection Control"
    ''' <summary>
    ''' Creating or selecting an entry in the selection control advances the wizard exactly like
    ''' pressing Next.
    ''' </summary>
    Private Sub Handle_Command_Selected() Handles ctlSelectCommand.CreatedOrSelectedEntry
        GoNext()
    End Sub


    ''' <summary>
    ''' Next stays enabled only while an entry is selected; page 0 starts with it disabled.
    ''' </summary>
    Private Sub ctlSelectCommand_SelectedEntry(ByVal iSelected As Boolean) Handles ctlSelectCommand.SelectedEntry
        btnNext.Enabled = iSelected
    End Sub
#End Region

#Region "Form Level Functions called by external environment"
    ''' <summary>
    ''' Edits cNode directly. Returns True only for DialogResult.OK, so Delete (Abort) and Cancel
    ''' both return False; these put cNode back in its place as it was, from the copy kept here.
    ''' On OK a command of another type stands in the old one's place and is handed back in cNode.
    ''' </summary>
    Public Shared Function RunWithDoc(ByVal cDoc As XmlDocument, ByRef cNode As XmlElement, ByVal iAllowNextCommand As Boolean, ByVal iParentForm As System.Windows.Forms.Form) As Boolean
        Dim dialog As New WADdlgBICommandWizard()
        Debug.Assert(cDoc IsNot Nothing, "No information provided")
        dialog.mXDoc = cDoc
        dialog.AllowNextCommand = iAllowNextCommand
        dialog.CommandNode = cNode
        dialog.mXDoc = cDoc
        Dim tParent As XmlNode = Nothing
        Dim tNext As XmlNode = Nothing
        Dim tSaved As XmlElement = Nothing
        ' Parent, next sibling and a deep clone are recorded before editing, so a detached node
        ' can be put back in the same slot and its content restored.
        If cNode IsNot Nothing Then
            tParent = cNode.ParentNode
            tNext = cNode.NextSibling
            tSaved = CType(cNode.CloneNode(True), XmlElement)
        End If

        ' On OK the dialog may hand back a new element of another type rather than the node passed
        ' in.
        If WADDialogStarter.ShowDialog(dialog, iParentForm, Nothing, Nothing) = Windows.Forms.DialogResult.OK Then
            cNode = dialog.CommandNode
            dialog.Dispose()
            ' A command of another type takes the place of the one the dialog detached.
            If tParent IsNot Nothing AndAlso cNode.ParentNode Is Nothing Then tParent.InsertBefore(cNode, tNext)

            Return True
        End If
        dialog.Dispose()

        If tSaved IsNot Nothing Then
            ' Another type picked in the dialog has detached cNode from its parent.
            If cNode.ParentNode Is Nothing AndAlso tParent IsNot Nothing Then
                tParent.InsertBefore(cNode, tNext)
            End If
            ' The realignment undoes in-place edits made by the editors and raises the change
            ' event only if something actually differs.
            CommitNode(cNode, tSaved)
        End If

        Return False
    End Function

    ''' <summary>
    ''' Edits a deep copy, so the document is untouched until the wizard finishes. It then either
    ''' merges into the caller's node or inserts a new command among the command children at iIndex,
    ''' and returns the wizard's outcome.
    ''' </summary>
    Public Shared Function Run(ByRef cNode As XmlElement, ByVal iParentNode As XmlElement, ByVal iAllowNextCommand As Boolean, ByVal iAllowDelete As Boolean, _
                               ByVal iParentForm As System.Windows.Forms.Form, ByVal iSize As Integer(), Optional ByVal iIndex As Integer = -1) As WADdlgCommandSequence.EnumCommandEditResult
        Debug.Assert(iParentNode IsNot Nothing, "No information provided")
        Log.Trace.Assert(cNode Is Nothing OrElse cNode.ParentNode Is iParentNode, "No information provided")
        Debug.Assert(cNode Is Nothing OrElse cNode.OwnerDocument Is iParentNode.OwnerDocument, "No information provided")

        Dim origNode As XmlElement = cNode

        ' An index that does not point at cNode is dropped to -1 and is no longer used for
        ' positioning.
        If cNode IsNot Nothing And iIndex >= 0 Then
            If WADsBIXDoc.getNthCommandChild(iParentNode, iIndex) IsNot cNode Then
                Log.Trace.Assert(BExTrace.TrcApp.TraceVerbose, "Mismatch in position and index =  " & iIndex.ToString & " Parent=" & iParentNode.OuterXml & " cNode = " & cNode.OuterXml)
                iIndex = -1
            End If
        End If

        ' The clone has no parent, so a type change inside the dialog never detaches the caller's
        ' original node.
        If cNode IsNot Nothing Then
            cNode = cNode.CloneNode(True)
        End If


        Dim dialog As New WADdlgBICommandWizard()

        dialog.CommandNode = cNode
        dialog.AllowNextCommand = iAllowNextCommand
        dialog.AllowDeleteCommand = iAllowDelete
        Debug.Assert(cNode Is Nothing OrElse cNode.OwnerDocument Is iParentNode.OwnerDocument, "No information provided")
        ' New elements must come from the parent's document so they can be inserted under
        ' iParentNode.
        dialog.mXDoc = iParentNode.OwnerDocument

        WADDialogStarter.ShowDialog(dialog, iParentForm, Nothing, Nothing)
        ' Disposing keeps the fields read below (DialogResultCommand, CommandNode, GoOnEditSecond).
        dialog.Dispose()
        Select Case dialog.DialogResultCommand
            Case WADdlgCommandSequence.EnumCommandEditResult.FinishedContinue, WADdlgCommandSequence.EnumCommandEditResult.Finished
                Dim outputChildNode As XmlElement = dialog.CommandNode

                Log.Trace.Assert(outputChildNode IsNot Nothing, "No information provided")
                Debug.Assert(WADsBIXDoc.isCommandNode(outputChildNode), "No information provided")
                Debug.Assert(BExXMLShared.isDistinctSubtreeNodes(iParentNode, outputChildNode), "No information provided")

                ' An existing command is updated in place from the edited copy, and the original
                ' node is returned, still at its old position.
                If origNode IsNot Nothing Then
                    Debug.Assert(origNode IsNot outputChildNode, "No information provided")
                    CommitNode(origNode, outputChildNode)
                    cNode = origNode

                Else
                    'Here we Insert the node before an existing child node, otherwise the network inside Documenteditor will not be updated with office 2003
                    If iIndex = -1 Or iIndex > WADsBIXDoc.countCommandChildren(iParentNode) Then
                        cNode = iParentNode.InsertBefore(outputChildNode, Nothing)
                    Else
                        cNode = iParentNode.InsertBefore(outputChildNode, WADsBIXDoc.getNthCommandChild(iParentNode, iIndex))
                    End If
                    ' A value attribute of exactly "%NV%" on the parent is dropped once the parent
                    ' holds a command.
                    If iParentNode.HasAttribute("value") Then
                        If iParentNode.GetAttribute("value") = "%NV%" Then
                            iParentNode.RemoveAttribute("value")
                        End If
                    End If
                End If
                If iParentNode.HasAttribute("value") Then
                    If iParentNode.GetAttribute("value") = "%NV%" Then
                        iParentNode.RemoveAttribute("value")
                    End If
                End If
                ' One after-change event for the parent covers both the merge and the insert
                ' paths.
                RaiseAfterChangeEvent(iParentNode)
                Debug.Assert(cNode.ParentNode Is iParentNode, "No information provided")
                ' FinishedContinue tells the caller to open the editor again for a further
                ' command.
                If dialog.DialogResultCommand = WADdlgCommandSequence.EnumCommandEditResult.FinishedContinue Then
                    Debug.Assert(dialog.GoOnEditSecond, "No information provided")
                    Return WADdlgCommandSequence.EnumCommandEditResult.FinishedContinue
                Else
                    Debug.Assert(dialog.GoOnEditSecond = False, "No information provided")
                    Return WADdlgCommandSequence.EnumCommandEditResult.Finished
                End If
            Case WADdlgCommandSequence.EnumCommandEditResult.Deleted
                ' cNode is the parentless clone here, so the removal that takes effect is the
                ' caller's original node; a new command has nothing to remove.
                If cNode IsNot Nothing AndAlso cNode.ParentNode Is iParentNode Then
                    iParentNode.RemoveChild(cNode)
                End If
                If origNode IsNot Nothing AndAlso origNode.ParentNode Is iParentNode Then
                    iParentNode.RemoveChild(origNode)
                End If

                Return WADdlgCommandSequence.EnumCommandEditResult.Deleted

            ' Nothing is written back, because all edits were made on the clone.
            Case WADdlgCommandSequence.EnumCommandEditResult.Cancel
                Return WADdlgCommandSequence.EnumCommandEditResult.Cancel
            Case Else
                Log.Trace.Fail("NEVER", "")
                Return WADdlgCommandSequence.EnumCommandEditResult.Cancel
        End Select
    End Function
#End Region

    ''' <summary>
    ''' The caller must pass an element; GoNext checks only after a node exists, and GoBack checks
    ''' only when past page 0.
    ''' </summary>
    Private Function IsTargetedCommand(ByVal iXMLElement As Xml.XmlElement) As Boolean
        Return WADsMDItemMetaDataParameter.isTargetedCommand(iXMLElement.GetAttribute("type"))
    End Function

#End Region

#Region "Control Designer-generated code"

#End Region

    ''' <summary>
    ''' Both editor controls are terminated whenever the form closes, whatever the outcome.
    ''' </summary>
    Private Sub WADdlgBICommandWizard_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        If ctlCommandParameter IsNot Nothing Then
            ctlCommandParameter.Terminate()
        End If
        If ctlCommandTarget IsNot Nothing Then
            ctlCommandTarget.Terminate()
        End If
    End Sub

    ''' <summary>
    ''' Abort makes RunWithDoc treat Delete as not confirmed and restore the node; Run reads Deleted
    ''' and removes the original node.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        DialogResultCommand = WADdlgCommandSequence.EnumCommandEditResult.Deleted
        Me.DialogResult = DialogResult.Abort

        Me.Hide()
    End Sub
#End Region

End Class
