' Runs a step-by-step template wizard and keeps a template view in step with the template it
' shows. SetCurrentStep reads the step nodes configured for the template's type, initializes the
' configurable pane with the current step node, and decides which navigation buttons are shown.
' Next and Back move CurrentStep after the visible control validates. Finish or Save expands the
' template's patterns, merges state, ensures a UTF-8 content-type meta tag and raises
' Wizard_Finished; Cancel or a failed expansion raises Wizard_Aborted. Template changes refresh
' the view at once while it is visible, whereas becoming visible starts a two-second timer that
' refreshes on the UI thread.
Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.appl
Imports com.sap.bi.et.common.BExGlobal
Imports com.sap.bi.et.common.BExXMLServices
Imports com.sap.bi.et.Communication
Imports com.sap.bi.et.wad
Imports com.sap.bi.et.wad.ui.Forms
Imports com.sap.bi.et.wad.wadconst


''' ID="ctlEditViewTemplateWizard"

Public Class WADctlEditViewTemplateWizard
    Implements pageobjects.IWADctlView

    ''' <summary>
    ''' Signature for RefreshViewIfNecessary, so the timer thread can pass it to Invoke and have it
    ''' run on the control's UI thread.
    ''' </summary>
    Public Delegate Sub DelegRefreshViewIfNecessary()

    ''' <summary>
    ''' One-based wizard step. Zero means no step is active: SetCurrentStep turns 0 into 1 when a
    ''' template is present and sets it back to 0 when none is.
    ''' </summary>
    Dim mCurrentStep As Integer = 0
    ''' <summary>
    ''' iSaveAs is True when the Save button started the finish and False when Finish did.
    ''' </summary>
    Public Event Wizard_Finished(ByVal iSender As Object, ByVal iArgs As System.EventArgs, ByVal iSaveAs As Boolean)
    Public Event Wizard_Aborted(ByVal iSender As Object, ByVal iArgs As System.EventArgs)

    ''' <summary>
    ''' Control showing the current step. Finish, Validate and Next call its Validate before going
    ''' on, and SetCurrentStep clears it before building a page.
    ''' </summary>
    Dim CurrentControl As WADCWControl

    ''' <summary>
    ''' True when the current step node has last="true" or is the final step node; on that page
    ''' Finish replaces Next.
    ''' </summary>
    Private mOnLastPage As Boolean = False

    Public Property CurrentStep() As Integer
        Get
            Return mCurrentStep
        End Get
        Set(ByVal Value As Integer)
            mCurrentStep = Value
        End Set
    End Property

    Public ReadOnly Property Blocking() As Boolean
        Get
            ' True while the template is still in its initial pattern state, as isInitialPattern
            ' reports.
            Return oMyTemplate.isInitialPattern()
        End Get
    End Property

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Stores the template and builds the first page at once; with a Nothing template,
    ''' SetCurrentStep shows the prompt to pick a template type instead.
    ''' </summary>
    Public Sub InitControl(ByVal iTemplate As pageobjects.WebTemplate)
        'Do not use "Overrides Sub Init()" 
        'For the WebTemplate Wizard You use this special "InitControl" to set the object. 
        'You may not even set this Control to wizard more than once. 
        'You use the "Navigate BACK" general-thingy within the WadFormClass for this

        oMyTemplate = iTemplate

        SetCurrentStep()

    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#End Region

#Region " Designer Methods "

    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click

        FinishWizard(False)

    End Sub

    ''' <summary>
    ''' Order matters: validate the current step, optionally copy the XML, expand the patterns, then
    ''' post-process the expanded template before anyone is told it is finished.
    ''' </summary>
    Private Sub FinishWizard(ByVal iSaveAs As Boolean)

        If Not CurrentControl Is Nothing Then
            If Not (CurrentControl.Validate) Then
                Exit Sub
            End If
        End If

        ' Runs only when the registry flag is set, and offers to write the template XML to a fixed
        ' file; any exception is swallowed so finishing continues.
        If BExRegistryServices.RegistryGetBool("WAD", "OFFLINE_MODE_PATTERN_WIZARD", False) Then

            Try
                If (Message.QuestionYesNo("Update Unit Tests?", "Copy to veriinput?") = MsgBoxResult.Yes) Then
                    oMyTemplate.XML.ToFileFN("P:\\700_SP_COR\\com.sap.bi.et.webapplicationdesigner\\WADPatternWizardDesigner\\bin\\veriinput\PATTERN_TEMPLATE.xml", True)
                End If
            Catch ex As Exception
            End Try
        End If

        ' lTemplate refers to the same object as oMyTemplate, so the steps below work on the
        ' template after ExpandTemplate has changed it.
        Dim lTemplate As pageobjects.WebTemplate = oMyTemplate

        'Copy Patterns to template -------------------------------------------------------
        If Not WADWizTemplateShared.ExpandTemplate(oMyTemplate) Then
            BExSB.BExSBMgr.SetSBMessage(New BExSB.BExSBMsg(BExSB.BExSBMsg.EnumBEXSBState.Error, "Template Generation Failed!"))
            RaiseEvent Wizard_Aborted(Me, Nothing)
            Exit Sub
        Else
            ' After expansion the cached include sources are reset, the TNT state is merged, and
            ' the meta tag is adjusted on the XML's first child, in that order.
            lTemplate.ResetIncludeTemplateSourcesChache()
            WADBackend.WADBackendTemplateServices.MergeTNTState(lTemplate)
            AdjustMetaTagIfNecessary(lTemplate.XML().FirstChild)
            ' Trace check that the expanded XML still contains a bi:pattern element; the finished
            ' event is raised whether or not it holds.
            Log.Trace.Assert(CType(oMyTemplate.XML.SelectSingleNode("//bi:pattern", BINamespaceManager.xmlnsmgr), Xml.XmlElement) IsNot Nothing, "Pattern not included in generated Template!")
            RaiseEvent Wizard_Finished(Me, Nothing, iSaveAs)
        End If


    End Sub
    ''' <summary>
    ''' Reuses the first h:meta element that has a non-empty http-equiv attribute, or else appends a
    ''' new meta element in the HTML 4.0 namespace under h:head. Either way it then sets http-equiv
    ''' to Content-Type and content to UTF-8 HTML. For example, an existing meta with
    ''' http-equiv="refresh" is the one that gets rewritten.
    ''' </summary>
    Private Sub AdjustMetaTagIfNecessary(ByRef iRootElement As Xml.XmlNode)
        Dim lHeadMetaElement As Xml.XmlElement = Nothing

        ' The descendant path searches the whole document, not only the head element.
        Dim lMetaNodeList As Xml.XmlNodeList = iRootElement.SelectNodes("//h:meta", BINamespaceManager.xmlnsmgr)
        Dim lMetaElemHasCorrectProperties As Boolean = False
        If lMetaNodeList IsNot Nothing AndAlso Not lMetaNodeList.Count = 0 Then


            For Each lNode As Xml.XmlNode In lMetaNodeList
                If TypeOf lNode Is Xml.XmlElement Then
                    Dim lElem As Xml.XmlElement = CType(lNode, Xml.XmlElement)
                    ' GetAttribute returns an empty string for a missing attribute, so meta
                    ' elements without http-equiv are passed over.
                    Dim lHTTPEquiv As String = lElem.GetAttribute("http-equiv")
                    If lHTTPEquiv IsNot Nothing AndAlso Not lHTTPEquiv.Equals(String.Empty) Then
                        lHeadMetaElement = lElem
                        lMetaElemHasCorrectProperties = True
                        Exit For
                    End If
                End If
            Next
        End If
        ' No usable meta element was found, so one is created under the head.
        If Not lMetaElemHasCorrectProperties Then
            Dim lHeadTag As Xml.XmlNode = iRootElement.SelectSingleNode("//h:head", BINamespaceManager.xmlnsmgr)
            If lHeadTag IsNot Nothing AndAlso TypeOf lHeadTag Is Xml.XmlElement Then
                Dim lHeadElement As Xml.XmlElement = CType(lHeadTag, Xml.XmlElement)
                Dim lNewMetaElem As Xml.XmlElement = lHeadElement.OwnerDocument.CreateElement("meta", "http://www.w3.org/TR/REC-html40")
                lHeadElement.AppendChild(lNewMetaElem)
                lHeadMetaElement = lNewMetaElem
            Else
                Log.Trace.Fail("Template has no Head Tag. Can not adjust Meta Tag!", "")
            End If

        End If
        lHeadMetaElement.SetAttribute("http-equiv", "Content-Type")
        lHeadMetaElement.SetAttribute("content", "text/html; charset=utf-8")

    End Sub
    ''' <summary>
    ''' The template reference is dropped before the abort event, so the wizard holds no template
    ''' afterwards.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        'base object is not dirty
        oMyTemplate = Nothing
        RaiseEvent Wizard_Aborted(Me, Nothing)

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        FinishWizard(True)

    End Sub

    ''' <summary>
    ''' Validates the current step, then shows a preview of the expanded template without changing
    ''' the step or the stored template.
    ''' </summary>
    Sub btnValidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValidate.Click
        If Not CurrentControl Is Nothing Then
            If Not (CurrentControl.Validate) Then
                Exit Sub
            End If
        End If

        WADWizTemplateShared.PreviewExpandTemplate(oMyTemplate)

    End Sub

    ''' <summary>
    ''' Clears the status bar, then requires two checks in turn: ValidateInput on the first visible
    ''' WADCWControl found in the control tree, and Validate on CurrentControl. Only if both pass
    ''' does the step advance by one.
    ''' </summary>
    Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        SetMessage(Nothing, New CWControlEventArgs(""))
        btnBack.Visible = True
        Dim lVisControl As WADCWControl = GetVisibleCWControl(Me)
        If lVisControl IsNot Nothing Then
            If Not lVisControl.ValidateInput() Then
                Exit Sub
            End If
        End If
        If Not CurrentControl Is Nothing Then
            If Not (CurrentControl.Validate) Then
                Exit Sub
            End If
        End If

        CurrentStep = CurrentStep + 1

        SetCurrentStep()

    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        btnBack.Visible = True
        ' At step 1 or below, Back is hidden and nothing changes; otherwise the step drops by one
        ' and the page is rebuilt, for example from 3 to 2.
        Select Case CurrentStep
            Case Is <= 1
                btnBack.Visible = False
                Exit Sub
            Case Else
                CurrentStep = CurrentStep - 1
                If CurrentStep = 0 Then
                    Log.Debug.Fail("NOT ALLOWED", "")
                    Log.Push("$NOT POSSIBLE!!!")
                    SetCurrentStep()
                Else
                    SetCurrentStep()
                End If
        End Select

    End Sub


    ''' <summary>
    ''' Hides only the direct children of the panel; nested controls keep their own Visible value.
    ''' </summary>
    Private Sub Hideall(ByVal ictlHost As ui.Forms.Panel)
        For Each lControl As System.Windows.Forms.Control In ictlHost.Controls
            lControl.Visible = False
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the page for CurrentStep from the dialog path that the configuration holds for the
    ''' template's type name.
    ''' </summary>
    Private Sub SetCurrentStep()

        Hideall(pnlHost)
        CurrentControl = Nothing

        If CurrentStep = 0 Then
            CurrentStep = 1 'always start new
        End If

        ' Without a template the wizard is in selection mode: only Save is shown, the prompt goes
        ' to the status bar, the step resets to 0 and the configurable pane becomes the current
        ' control.
        If oMyTemplate Is Nothing Then
            oMyTemplate = Nothing
            btnBack.Visible = False
            btnFinish.Visible = False
            btnSave.Visible = True
            btnSave.Enabled = True
            btnNext.Enabled = False
            btnNext.Visible = False
            SetMessage(Nothing, New CWControlEventArgs("Please double click template type to create new or choose source file "))
            ToolTip1.SetToolTip(btnNext, "Please double click template type to create new or choose source file ")
            CurrentStep = 0
            CurrentControl = CONFIGURABLEPANE
            Text = "Template Wizard"
            Exit Sub
        End If
        btnNext.Visible = True
        btnNext.Enabled = True
        ToolTip1.SetToolTip(btnNext, WADR3Text.WADText("600", "Continue to next wizard step"))

        ' A missing dialog path is reported to the log and to the user, but the method carries on.
        If WADWizTemplateShared.DialogPathNode(oMyTemplate.CWTypeName) Is Nothing Then
            Log.Debug.Assert(False, "No information provided", "")
            Log.Push("$ No Dialogpath for " & oMyTemplate.CWTypeName & " in current configuration file " & ControlChars.CrLf & WADWizTemplateShared.AssemblyInfo)
            Message.MsgBox("Malformed Configuration file: No Dialogpath for " & oMyTemplate.CWTypeName & " in current configuration file " & ControlChars.CrLf & WADWizTemplateShared.AssemblyInfo, MsgBoxStyle.OkOnly, Nothing)
        End If

        '-----------------------------Set BWTWIZROOTDIR for loading icons -------------------------------------------------
        SetBWTWizRootDir(oMyTemplate.CWTypeName)

        ' Picks the step whose number attribute equals CurrentStep; for example, step 2 gives
        ' "./tw:step[@number=2]". The count of all tw:step children is the step total, used for
        ' the title and to detect the last page.
        Dim lCurrentStepNode As Xml.XmlNode = WADWizTemplateShared.DialogPathNode(oMyTemplate.CWTypeName).SelectSingleNode("./tw:step[@number=" & CurrentStep.ToString & "]", BINamespaceManager.xmlnsmgr)
        Dim lStepNodeList As Xml.XmlNodeList = WADWizTemplateShared.DialogPathNode(oMyTemplate.CWTypeName).SelectNodes("./tw:step", BINamespaceManager.xmlnsmgr)

        'Retrieve General purpose info
        Dim lStepName As String = ""
        Dim lStepNameNode As Xml.XmlNode = lCurrentStepNode.SelectSingleNode("./tw:stepname", BINamespaceManager.xmlnsmgr)
        If lStepNameNode IsNot Nothing Then
            ' The name is resolved through the text pool from the node's TEXTPROGRAM, TEXTKEY and
            ' CaPTION attributes. XML attribute names are case-sensitive, so the configuration
            ' must use exactly these spellings.
            lStepName = BExTextPool.BWTextReport( _
            BExXMLShared.ParseAttrStringVal(lStepNameNode, "TEXTPROGRAM", ""), _
            BExXMLShared.ParseAttrStringVal(lStepNameNode, "TEXTKEY", ""), _
            BExXMLShared.ParseAttrStringVal(lStepNameNode, "CaPTION", "") _
            )
        Else
            Log.Trace.Fail("Step " & CurrentStep.ToString & " does not have name. Use child XML: step/stepname[@program='' @key='']", "")
        End If

        Dim lStepDesc As String = ""
        Dim lStepDescNode As Xml.XmlNode = lCurrentStepNode.SelectSingleNode("./tw:stepdesc", BINamespaceManager.xmlnsmgr)
        If lStepDescNode IsNot Nothing Then
            lStepDesc = BExTextPool.BWTextReport(BExXMLShared.ParseAttrStringVal(lStepDescNode, "TEXTPROGRAM", ""), BExXMLShared.ParseAttrStringVal(lStepDescNode, "TEXTKEY", ""), BExXMLShared.ParseAttrStringVal(lStepDescNode, "CaPTION", ""))
        Else
            Log.Trace.Fail("Step " & CurrentStep.ToString & " does not have descriptiion. Use child XML: step/stepdesc[@program='' @key='']", "")
        End If

        Dim lStepDesc2 As String = ""
        Dim lStepDesc2Node As Xml.XmlNode = lCurrentStepNode.SelectSingleNode("./tw:stepdesc2", BINamespaceManager.xmlnsmgr)
        ' The second description is optional and is not traced when missing.
        If lStepDesc2Node IsNot Nothing Then
            lStepDesc2 = BExTextPool.BWTextReport(BExXMLShared.ParseAttrStringVal(lStepDesc2Node, "TEXTPROGRAM", ""), BExXMLShared.ParseAttrStringVal(lStepDesc2Node, "TEXTKEY", ""), BExXMLShared.ParseAttrStringVal(lStepDesc2Node, "CaPTION", ""))
        End If

        ' Produces a title such as "Step 2 of 5: name", with both descriptions joined below it.
        SetTitleInformation(lStepName, lStepDesc, lStepDesc2, CurrentStep, lStepNodeList.Count)

        ' A step number beyond the last step node finishes the wizard as if Finish had been
        ' pressed.
        If mCurrentStep > lStepNodeList.Count Then
            Log.Debug.Fail("Stepped past end ! ", "")
            btnFinish_Click(Nothing, Nothing)
            Exit Sub
        End If
        If lCurrentStepNode Is Nothing Then
            Log.Debug.Assert(False, "No information provided", "")
            Log.Push("$ No Dialogpath for " & oMyTemplate.CWTypeName & " in current configuration file " & ControlChars.CrLf & WADWizTemplateShared.AssemblyInfo)
            Message.MsgBox("Malformed Configuration file: No Dialogpath for " & oMyTemplate.CWTypeName & " in current configuration file " & ControlChars.CrLf & WADWizTemplateShared.AssemblyInfo, MsgBoxStyle.OkOnly, Nothing)
        End If
        ' With 5 step nodes, step 5 counts as last even without the attribute, and step 3 with
        ' last="true" is last as well.
        mOnLastPage = BExXMLShared.ParseAttrBoolVal(lCurrentStepNode, "last", False)
        If mCurrentStep = lStepNodeList.Count Then
            mOnLastPage = True
        End If
        ' The showsave attribute decides whether Save can appear on this page at all.
        Dim lSaveAsVisible As Boolean = BExXMLShared.ParseAttrBoolVal(lCurrentStepNode, "showsave", False)


        Dim lControlName As String = Nothing
        Try
            ' The control attribute names the pane to use. GetAttribute gives an empty string when
            ' it is missing, and the cast throws when the step node is not an element, which is
            ' reported below.
            lControlName = CType(lCurrentStepNode, Xml.XmlElement).GetAttribute("control")
        Catch ex As Exception
            Log.Debug.Assert(False, "No information provided", "")
            Log.Push("Malformed Configuration file: No @control for " & oMyTemplate.CWTypeName & " Step " & CurrentStep.ToString & " in current configuration file " & ControlChars.CrLf & WADWizTemplateShared.AssemblyInfo)
            Message.MsgBox("Malformed Configuration file: No @control for " & oMyTemplate.CWTypeName & " Step " & CurrentStep.ToString & " in current configuration file " & ControlChars.CrLf & WADWizTemplateShared.AssemblyInfo, MsgBoxStyle.OkOnly, Nothing)

        End Try

        ' GetCWControl returns the configurable pane whenever it exists, whatever name is asked
        ' for.
        Dim lCtl As WADCWControl = GetCWControl(lControlName)
        If lCtl Is Nothing Then
            Log.Debug.Assert(True, "No information provided", "")
            Log.Debug.Exception("Malformed Configuration file: Control " & lControlName & " for " & oMyTemplate.CWTypeName & " Step " & CurrentStep.ToString & " in current configuration file " & ControlChars.CrLf & WADWizTemplateShared.AssemblyInfo & " not found", Nothing)
            Log.Push("Malformed Configuration file: Control " & lControlName & " for " & oMyTemplate.CWTypeName & " Step " & CurrentStep.ToString & " in current configuration file " & ControlChars.CrLf & WADWizTemplateShared.AssemblyInfo & " not found")
            Message.MsgBox("Malformed Configuration File: Control " & lControlName & " for " & oMyTemplate.CWTypeName & " Step " & CurrentStep.ToString & " in current configuration file " & ControlChars.CrLf & WADWizTemplateShared.AssemblyInfo & " not found", MsgBoxStyle.OkOnly, Nothing)
            Exit Sub
        End If

        ' The pane is kept hidden while Init loads the step, and shown only after the Save button
        ' is set up.
        lCtl.Visible = False
        lCtl.Init(oMyTemplate, lCurrentStepNode)
        ' Save appears as "Save As" only for templates that already exist; for a new template it
        ' stays hidden.
        If lSaveAsVisible Then
            If Not oMyTemplate.IsNew Then
                btnSave.Visible = True
                btnSave.Text = WADR3Text.cSAVEAsDDD
            Else
                btnSave.Visible = False
                btnSave.Text = WADR3Text.cSAVE
            End If
        Else
            btnSave.Visible = False
        End If
        lCtl.Visible = True

        CurrentControl = lCtl


        ' Only the presence of the validation attribute matters here; its value is not read.
        If CType(lCurrentStepNode, Xml.XmlElement).HasAttribute("validation") Then
            btnValidate.Visible = True
        Else
            btnValidate.Visible = False
        End If

        ' On the last page Finish replaces Next and Save keeps the visibility chosen above; on any
        ' other page Save and Finish are hidden.
        If mOnLastPage Then
            If Blocking Then
                btnNext.Visible = False
                btnFinish.Visible = True
            Else
                btnNext.Visible = False
                btnFinish.Visible = True
            End If
        Else
            btnNext.Visible = True
            btnSave.Visible = False
            btnFinish.Visible = False


        End If

        ' Back is offered only beyond the first step.
        If CurrentStep > 1 Then
            btnBack.Visible = True
        Else
            btnBack.Visible = False
        End If

        lCtl = Nothing

    End Sub
    ''' <summary>
    ''' Set BWTWIZRootDir for loading icons 
    ''' </summary>
    ''' <param name="iTypeName"></param>
    Private Shared Sub SetBWTWizRootDir(ByVal iTypeName As String)
        If BExTrace.APPPrefix = "WAD" Then
            Dim lBWTWIZROOTDIR As String = BExFileServices.ResolveBWURN(WADDirectories.WADMDLANGMDITEM + iTypeName + "\")
            If Not BExFileServices.BExURNs.ContainsKey("bwtwizrootdir://") Then
                BExFileServices.BExURNs.Add("bwtwizrootdir://", lBWTWIZROOTDIR)
            Else
                BExFileServices.BExURNs("bwtwizrootdir://") = lBWTWIZROOTDIR
            End If
        End If
    End Sub
    ''' <summary>
    ''' Gets the requested CW Control 
    ''' </summary>
    ''' <param name="iName">Name</param>
    ''' <returns>A Configcontrol</returns>
    ''' <remarks></remarks>
    Function GetCWControl(ByVal iName As String) As WADCWControl

        ' Stays Nothing and is returned only when the pane has not been created. A name mismatch
        ' is logged but still returns the pane.
        Dim lCtl As WADCWControl = Nothing

        If Not CONFIGURABLEPANE Is Nothing Then
            If Not CONFIGURABLEPANE.Name = iName Then
                Log.Debug.Fail("No foreign controls", "")
            End If
            GetCWControl = CONFIGURABLEPANE
            Exit Function

        Else

            Log.Debug.Fail("Not created!?", "")
        End If

        GetCWControl = lCtl

    End Function

    ''' <summary>
    ''' Depth-first search for the first visible child that casts to WADCWControl. A failed cast is
    ''' swallowed, and the children of every child, visible or not, are searched next; any exception
    ''' returns Nothing.
    ''' </summary>
    Private Function GetVisibleCWControl(ByVal iParentForm As Windows.Forms.Control) As WADCWControl

        Dim _WADctl As WADCWControl = Nothing
        Try


            For Each _ctl As System.Windows.Forms.Control In iParentForm.Controls()
                If _ctl.Visible Then
                    Try
                        _WADctl = CType(_ctl, WADCWControl)
                        Return _WADctl
                    Catch ex As Exception

                    End Try

                End If
                _WADctl = GetVisibleCWControl(_ctl)
                If _WADctl IsNot Nothing Then
                    Return _WADctl
                End If
            Next
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Creates WAD Control
    ''' </summary>
    ''' <param name="lctl">The name of the used control</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function CreateCWControl(ByVal lctl As String) As WADCWControl
        Dim lWADCtl As WADCWControl
        ' Layout is suspended around the name check and resumed without forcing a layout pass.
        SuspendLayout()

        lWADCtl = Nothing

        If lctl.ToUpper() = "ConfigurablePane".ToUpper() Then

        Else
            Log.Trace.Fail("NO OTHER CONTROLS", "")
        End If

        ResumeLayout(False)
        CreateCWControl = lWADCtl
    End Function

    ''' <summary>
    ''' Walks the whole control tree and subscribes SetMessage to every control that casts to
    ''' WADCWControlBase; controls that fail the cast are skipped silently.
    ''' </summary>
    Private Sub RegisterCWControlBase(ByVal iParentForm As Windows.Forms.Control)

        Dim _WADCWControlBase As WADCWControlBase
        Try
            For Each _ctl As System.Windows.Forms.Control In iParentForm.Controls
                Try
                    _WADCWControlBase = CType(_ctl, WADCWControlBase)
                    AddHandler _WADCWControlBase.SetMessage, AddressOf SetMessage
                Catch ex As Exception

                End Try
                RegisterCWControlBase(_ctl)
            Next
        Catch ex As Exception

        End Try
        Exit Sub
    End Sub
    Friend Sub SetMessage(ByVal iSender As WADCWControlBase, ByVal iArgs As CWControlEventArgs)
        ' A null message text becomes empty before it reaches the status bar.
        If iArgs.text Is Nothing Then
            iArgs.text = ""
        End If
        BExSB.BExSBMgr.SetStatusBar(iArgs.State, iArgs.text)
    End Sub
    Friend Sub SetTitleInformation(ByVal iStepName As String, ByVal iStepDesc As String, ByVal iStepDesc2 As String, ByVal iStepNo As Integer, ByVal iStepMax As Integer)

        ' &1 and &2 in the text are filled with the step number and the step total.
        txtObjectInfo.Text = WADR3Text.WADText("X13", "Step &1 of &2", iStepNo.ToString, iStepMax.ToString) & ": " & iStepName
        txtObjectLongText.Text = iStepDesc & " " & iStepDesc2


    End Sub


#End Region

#Region " Designer Properties "

    ''' <summary>
    ''' Load order: dialog setup, shared wizard configuration, message handlers, then hiding the
    ''' panel's children before the configurable pane is initialized without a template and shown.
    ''' </summary>
    Private Sub ctlTemplateWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BExGlobal.InitDialog(Me, Nothing, True, True, False, False)

        WADWizTemplateShared.Init()
        RegisterCWControlBase(Me)
        Hideall(pnlHost)

        CONFIGURABLEPANE.Init(Nothing, Nothing)
        CONFIGURABLEPANE.Visible = True
        AddHandler CONFIGURABLEPANE.SetMessage, AddressOf SetMessage
        btnBack.Visible = False
        btnNext.Visible = False

    End Sub

#End Region



    ''' <summary>
    ''' Declared WithEvents so that the template's TemplateChanged event reaches Template_Changed.
    ''' </summary>
    Protected WithEvents oMyTemplate As pageobjects.WebTemplate

    Property MyTemplate() As pageobjects.WebTemplate
        Get
            Return oMyTemplate

        End Get
        Set(ByVal Value As pageobjects.WebTemplate)
            ' Assigning the same instance does nothing; a new one marks the view invalid and
            ' triggers a refresh.
            If Not (Value Is oMyTemplate) Then
                oMyTemplate = Value
                OnTemplateSet(Value)
            End If
        End Set

    End Property
    Protected oInitialized As Boolean = False
    ''' <summary>
    ''' Set while this view raises TemplateChanged itself, so that Template_Changed ignores its own
    ''' event.
    ''' </summary>
    Protected oTemplateChangedEventCausedByMe As Boolean
    ''' <summary>
    ''' False means the view no longer matches the template and needs a refresh when next visible.
    ''' </summary>
    Protected oViewValid As Boolean = False

    Public Overridable Sub Init() Implements pageobjects.IWADctlView.Init
        oInitialized = True
    End Sub

    Protected Sub RefreshViewForced()
        TemplateXML2HTMLEdit()
    End Sub

    ' declaration 
    Private WithEvents mTimer As New Timers.Timer(2000)
    ''' <summary>
    ''' Kept as a field so that Invoke always uses the same delegate instance.
    ''' </summary>
    Private mDelegRefreshViewIfNecessary As New DelegRefreshViewIfNecessary(AddressOf RefreshViewIfNecessary)
    Protected oDisplayOnly As Boolean = False

    'Description   : 369716 / 2005: Activate Context - Menu by F1 - Key
    'Function	  : Intercept F1-Key and react on it
    Private Sub me_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' The global help shortcut opens the help page for this view.
        If wadconst.GlobalConst.KeyShortCuts.cHelpGlobal.isKey(eventArgs) Then F1Help()
    End Sub

    Protected Sub F1Help()
        WADBackend.WADBackendServices.LaunchDisplayHelp("1A456A3BADC1B315E10000000A114084")

    End Sub


    Public Overridable Sub Template_Changed(ByVal iWebTemplate As pageobjects.WebTemplate, ByVal Iargs As pageobjects.WebTemplate.TemplateChangedEventArgs) Handles oMyTemplate.TemplateChanged
        ' Reacts only to the template this view holds, and only to changes it did not raise
        ' itself.
        If (iWebTemplate Is Me.oMyTemplate) And Not (oTemplateChangedEventCausedByMe) Then
            OnTemplateChanged()
        End If
    End Sub

    Protected Sub OnTemplateSet(ByVal iNewTemplate As pageobjects.WebTemplate)
        oViewValid = False
        OnTemplateChanged()
    End Sub

    Protected Sub OnTemplateChanged()

        ' When visible and out of date, the view refreshes now; otherwise it is only marked
        ' invalid, so a later refresh picks up the change.
        If Me.Visible And Not oViewValid Then
            Log.Push("OnTemplateChanged on " & Me.Name & "/" & Me.GetType.Name)
            RefreshViewIfNecessaryByTemplateChanged()
        Else
            oViewValid = False
        End If
    End Sub

    Protected Sub RefreshView()
        Log.Debug.Assert(False, "Never called !", "")
        RefreshViewIfNecessary()
    End Sub

    Private Sub Control_VisibleChanged(ByVal sender As System.Object, ByVal iArgs As System.EventArgs) Handles Me.VisibleChanged
        ' Only becoming visible matters here; the refresh itself is deferred to the timer.
        If Me.Visible() Then
            Log.Push("VisibleChanged to True " & Me.Name)
            RefreshViewIfNecessaryByVisibleChanged()
        End If
    End Sub

    Private Sub mTimer_Elapsed(ByVal e As Object, ByVal iargs As System.Timers.ElapsedEventArgs) Handles mTimer.Elapsed
        SyncLock mTimer
            ' The timer is stopped under the lock so that each start gives one refresh; Invoke
            ' then runs the refresh on the UI thread and waits for it.
            mTimer.Stop()
            mTimer.Enabled = False
        End SyncLock
        Log.Push("Force Via Timer")
        Me.Invoke(mDelegRefreshViewIfNecessary)
    End Sub

    Protected Sub RefreshViewIfNecessary()

        ' Refreshes only when the view is visible and out of date, then marks it valid, so
        ' repeated calls do no extra work.
        If Me.Visible And Not oViewValid Then
            Log.Push("RefreshViewIfNess on " & Me.Name)
            RefreshViewForced()
            oViewValid = True
        End If
    End Sub

    ''' <summary>
    ''' A template change cancels any pending timer refresh. When visible, the view refreshes at
    ''' once; when hidden, it is marked invalid instead.
    ''' </summary>
    Private Sub RefreshViewIfNecessaryByTemplateChanged()
        If Me.Visible Then
            Log.Push("RefreshViewIfNessByTC on " & Me.Name)
            StopTimer()
            RefreshViewForced() 'we need force here, otherwise dirty 
            oViewValid = True
        Else
            StopTimer()
            oViewValid = False

        End If
    End Sub

    Private Sub RefreshViewIfNecessaryByVisibleChanged()
        If Not Me.Visible Then
            StopTimer()
        Else
            ' Does not restart a timer that is already running, so a pending refresh keeps its
            ' original deadline.
            If Not mRefreshPending Then
                StartTimer()
            End If
        End If

    End Sub

    ''' <summary>
    ''' A refresh counts as pending while the timer is enabled; the lock matches the one used by the
    ''' timer handler.
    ''' </summary>
    Private ReadOnly Property mRefreshPending() As Boolean
        Get
            SyncLock mTimer
                Return mTimer.Enabled
            End SyncLock
        End Get
    End Property

    Private Sub StopTimer()

        SyncLock mTimer
            If mTimer.Enabled Then
                mTimer.Stop()
            End If
        End SyncLock
    End Sub

    Private Sub StartTimer()

        SyncLock mTimer
            mTimer.Start()
        End SyncLock

    End Sub


#Region "Blocking Handling"

    ''' <summary>
    ''' Installs this view's callback on the template so the template can ask the view for its
    ''' representation; DeActivateBlockingView removes it again.
    ''' </summary>
    Public Function ActivateBlockingView() As Integer
        Log.Debug.Assert(Not MyTemplate Is Nothing)

        MyTemplate.ObtainRepresentationCallBackAT = mORCB
    End Function

    Public Function DeActivateBlockingView() As Integer

        If Not MyTemplate Is Nothing Then
            ' Compares delegate references, which works because mORCB is the same instance that
            ' ActivateBlockingView installed.
            Log.Debug.Assert(MyTemplate.ObtainRepresentationCallBackAT Is mORCB, "SHALL NOT HAPPEN: Clearing Foreign ORCB")
            MyTemplate.ObtainRepresentationCallBackAT = Nothing
        End If

    End Function

    ''' <summary>
    ''' Returns False and does nothing until the HTML has been set; otherwise it writes the view
    ''' back into the template XML and returns True.
    ''' </summary>
    Protected Function ObtainRepresentationAT(ByVal iObtainValidAcceptedXML As Boolean) As Boolean

        If Not mHTMLSet Then
            Log.Debug.Fail(" ObtainRepr prior Set ", "")
            Log.Push("$ ObtainRepr prior Set !?")
            Return False
        End If

        HTMLEdit2TemplateXML(iObtainValidAcceptedXML)
        Return True

    End Function

    ''' <summary>
    ''' Held as one field so that activation and deactivation install and compare the same delegate
    ''' instance.
    ''' </summary>
    Private mORCB As New IWebTemplate.DelegObtainRepresentationCallback(AddressOf DoObtainRepresentationCallback)

    Function DoObtainRepresentationCallback(ByVal iObtainAcceptedValidXML As Boolean) As Boolean
        Return ObtainRepresentationAT(iObtainAcceptedValidXML)
    End Function

#End Region

#Region "Enter/Leave"
    Dim mLoadingHTML As Boolean = False
    ''' <summary>
    ''' Gates both ObtainRepresentationAT and HTMLEdit2TemplateXML; neither writes to the template
    ''' while it is False.
    ''' </summary>
    Dim mHTMLSet As Boolean = False
    Dim mLastParsedHTML As String


#End Region

    Public Sub TemplateXML2HTMLEdit()
        ' Returns at once when the template change was raised by this view.
        If oTemplateChangedEventCausedByMe Then Exit Sub
    End Sub

    ''' <summary>
    ''' Counts the write-backs from the view into the template XML.
    ''' </summary>
    Dim mParseCount As Integer

    Friend Sub HTMLEdit2TemplateXML(ByVal iRecordStep As Boolean)


        If Not mHTMLSet Then
            Log.Push("$ctlEditViewHTML.vb:HTMLEdit2TemplateXML():492$ " & _
                    " Already set!? Template " & MyTemplate.TxtLG)
            Exit Sub
        End If

        mParseCount += 1

        Log.Push("$ctlEditViewHTML.vb:HTMLEdit2TemplateXML():492$ " & _
                 " Template " & MyTemplate.TxtLG)

        Dim lRes As Integer

        Select Case lRes
            Case 0, 1


                ' When recording, a snapshot is stored first, then TemplateChanged is raised with
                ' the self-change flag set so this view's own handler ignores it. The flag is
                ' reset right after.
                If iRecordStep Then
                    MyTemplate.StoreStep(WADSnapShots.UDController.MakeNewSnapshot(MyTemplate, 3, "HTML Edit Step", Nothing))
                    oTemplateChangedEventCausedByMe = True
                    MyTemplate.RaiseEventTemplateChanged()
                    oTemplateChangedEventCausedByMe = False ' must be here because of possibly SetTemplate Change 
                End If


            Case Else
                Log.Push("$Should not happen: Bad Parseresult in HTMLEdit ! " & lRes)
        End Select


        Log.Push("$ctlEditViewHTML.vb:HTMLEdit2TemplateXML():501$ " & _
        "TemplateXML2HTMLEdit" & MyTemplate.TxtLG & " res: " & lRes)

    End Sub

#Region "IWADctlView-Implementation"


    Public Sub Close()


    End Sub


#End Region

End Class
