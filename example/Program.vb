Imports System.IO
Imports System.Windows.Forms
Imports System.Xml
Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.bicommon
Imports com.sap.bi.et.common.F4Service
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.RTFIntellisense
Imports com.sap.bi.et.wad.WADBackend
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.WADServices
Imports com.sap.bi.et.wad.wiz

''' <summary>
''' The host's part: a main window, the backend stand-in pointed at a repository (WAD_REPOSITORY, by
''' default the one beside the example), the template named on the command line, one job run on it,
''' and the resulting template (or value) printed to standard output. The jobs: see README.md.
''' </summary>
Module Program

    Sub Main(ByVal args As String())
        If args.Length < 1 Then Fail("usage: example JOB [TEMPLATE] [ARGS...]")
        Dim tJob As String = args(0).ToLowerInvariant, tUsage As String = Nothing
        If Usages.TryGetValue(If(tJob = "f4" AndAlso args.Length > 2 AndAlso args(2) = "F4:COMMAND", "f4 F4:COMMAND", tJob), tUsage) AndAlso args.Length <= tUsage.Split("["c)(0).Trim.Split(" "c).Length Then Fail("usage: example " & tJob & " " & tUsage)
        Application.EnableVisualStyles()
        Handlers.RegisterUnhandledExceptionsHandlers()
        If Environment.GetEnvironmentVariable("WAD_REPOSITORY") Is Nothing Then Environment.SetEnvironmentVariable("WAD_REPOSITORY", IO.Path.Combine(BExFileServices.GetEntryAssemblyDirectory, "repository"))
        WADOSDialogues.InitRfcConnection(False)
        BExWindowController.MainForm = New Form With {.Text = "Web Template Designer"}
        WADWizTemplateShared.Init()
        WADsF4ServiceProviderFactory.Init()
        WADsRTFF4Services.starter = True
        Dim tDoc As XmlDocument = WebTemplateFactory.DefInstance.CreateNewTemplate(False, "", "").XML
        Dim tFile As String = If(args.Length > 1, Path.GetFullPath(args(1)), Nothing)
        Try
            If File.Exists(tFile) Then tDoc.Load(tFile)
        Catch ex As XmlException
            ' The jobs that read the file by its name hand it to the library, which reports on it.
            If Array.IndexOf({"loadtemplate", "generatetemplate", "templatetype"}, tJob) < 0 Then Fail(ex.Message)
        End Try
        Dim tResult As Object = tDoc, tMsg As String = "", tName As String = "", tCube As String = "", tTemplate As WebTemplate

        Select Case tJob

            Case "functionname" : WADdlgFunctionName.Run(tDoc, FindNamed(tDoc, "param", args(2)), CType(FindNamed(tDoc, "param", args(2)).ParentNode, XmlElement), BExWindowController.MainForm)
            Case "maintainitem" : WADdlgMaintainMItem.MaintainItem(FindNamed(tDoc, "item", args(2)), BExWindowController.MainForm)
            Case "loadtemplate" : tResult = If(CObj(WADWizTemplateShared.LoadTemplate(tFile, tMsg)), tMsg)
            Case "generatetemplate" : tTemplate = WADWizTemplateShared.LoadTemplate(tFile, tMsg) : tResult = (tTemplate IsNot Nothing AndAlso WADWizTemplateShared.GenerateTemplate(tTemplate, Path.GetFullPath(args(2)), tMsg)) & " " & tMsg
            Case "templatetype" : tResult = If(WADWizTemplateShared.FindTemplateType(tFile)?.CWTypeName, "unknown type")
            Case "opentemplate" : tResult = If(CObj(WADWizTemplateShared.OpenTemplate(tMsg)), tMsg)
            Case "uploadtemplate" : WADWizTemplateShared.UploadTemplate(WADWizTemplateShared.LoadTemplate(tFile, tMsg), tMsg, tName, BExWindowController.MainForm) : tResult = tMsg & " " & tName
            Case "openquery" : tResult = If(WADWizTemplateShared.OpenQuery(tName, tCube), tName & " " & tCube, "cancelled")
            Case "openview" : tResult = If(WADWizTemplateShared.OpenView(tName), tName, "cancelled")
            Case "commandwizard" : Console.Error.WriteLine(WADdlgBICommandWizard.Run(Nothing, ItemParam(tDoc, args), True, True, BExWindowController.MainForm, Nothing).ToString)
            Case "commandsequence" : Console.Error.WriteLine(WADdlgCommandSequence.Run(ItemParam(tDoc, args), BExWindowController.MainForm, Nothing).ToString)
            Case "newtemplate" : tResult = WADdlgNewTemplate.Run(BExWindowController.MainForm)
            Case "wizard" : tResult = RunWizard(WebTemplateFactory.FindTemplateByOwnerDocument(tDoc))
            Case "text" : WADdlgBIText.Run(tDoc, Nothing, ItemParam(tDoc, args), BExWindowController.MainForm)
            Case "uri" : WADdlgBIURN.Run(tDoc, Nothing, ItemParam(tDoc, args), BExWindowController.MainForm)
            Case "script" : EditScript(tDoc, ItemParam(tDoc, args))
            Case "f4" : If args(2) = "F4:COMMAND" Then F4Values("F4:COMMAND", tDoc, Found(tDoc.SelectSingleNode("//bi:command[@type='" & args(3) & "']", BINamespaceManager.xmlnsmgr), "command " & args(3))) Else tResult = F4(args(2), If(args.Length > 3, args(3), ""))
            Case "pick" : tResult = F4("F4:" & args(2), If(args.Length > 3, args(3), ""))
            Case "f4param", "selector" : F4Param(Found(tDoc.SelectSingleNode("//bi:*[not(self::bi:param)][@name='" & args(2) & "' or @type='" & args(2) & "']//bi:param[@name='" & args(3) & "']", BINamespaceManager.xmlnsmgr), "param " & args(3) & " in " & args(2)))
            Case "characteristic" : tResult = F4("F4:DP:CHAR", args(2))
            Case "itemproperty" : tResult = F4("F4:BITM:PROP:VALUE", EscapingServices.HTMLEncode(FindNamed(tDoc, "item", args(2)).OuterXml))
            Case "planningfunction" : F4Param(Found(tDoc.SelectSingleNode("//bi:command[@type='EXECUTE_PLANNING_FUNCTION']/bi:param[@name='PLANNING_FUNCTION']", BINamespaceManager.xmlnsmgr), "command EXECUTE_PLANNING_FUNCTION")) : PrintMessages()
            Case "customitem" : If WADsF4GUIServices.isCustomDialogItem(FindNamed(tDoc, "item", args(2))) Then WADsF4GUIServices.CallCustomItemDialog(FindNamed(tDoc, "item", args(2)), BExWindowController.MainForm)
            Case "rtfvaluehelp" : With WADRTFISEditor.RequestExtendedValueHelp(Nothing, args(2)) : tResult = .Result.ToString & " " & String.Join(",", If(.ResultValues, New String() {})) : End With
            Case Else : Fail("unknown job: " & args(0))
        End Select

        Print(tResult)
    End Sub

    ''' <summary>The arguments of each job that reads any, as the README names them (an optional one in brackets); "f4 F4:COMMAND" is f4 on a command type.</summary>
    Private ReadOnly Usages As New Dictionary(Of String, String) From {
        {"functionname", "TEMPLATE PARAM"}, {"maintainitem", "TEMPLATE ITEM"}, {"selector", "TEMPLATE ITEM PARAM"},
        {"commandwizard", "TEMPLATE ITEM PARAM"}, {"commandsequence", "TEMPLATE ITEM PARAM"}, {"text", "TEMPLATE ITEM PARAM"},
        {"uri", "TEMPLATE ITEM PARAM"}, {"script", "TEMPLATE ITEM PARAM"}, {"loadtemplate", "TEMPLATE"},
        {"generatetemplate", "TEMPLATE OUTPUT_FILE"}, {"templatetype", "TEMPLATE"}, {"uploadtemplate", "TEMPLATE"}, {"wizard", "TEMPLATE"},
        {"f4", "TEMPLATE KEY [OLD_VALUE]"}, {"f4 F4:COMMAND", "TEMPLATE F4:COMMAND COMMAND_TYPE"}, {"pick", "TEMPLATE TYPE [OLD_VALUE]"},
        {"f4param", "TEMPLATE NAME PARAM"}, {"characteristic", "TEMPLATE STATE:OBJECT:CHARACTERISTIC"}, {"itemproperty", "TEMPLATE ITEM"},
        {"planningfunction", "TEMPLATE"}, {"customitem", "TEMPLATE ITEM"}, {"rtfvaluehelp", "TEMPLATE URN"}}

    Private Function FindNamed(ByVal iDoc As XmlDocument, ByVal iKind As String, ByVal iName As String) As XmlElement
        Return Found(iDoc.SelectSingleNode("//bi:" & iKind & "[@name='" & iName & "']", BINamespaceManager.xmlnsmgr), iKind & " " & iName)
    End Function

    ''' <summary>The node looked up, as an element; without one the template lacks what iWhat names: that is said, and the example ends.</summary>
    Private Function Found(ByVal iNode As XmlNode, ByVal iWhat As String) As XmlElement
        If iNode Is Nothing Then Fail("the template has no " & iWhat)
        Return CType(iNode, XmlElement)
    End Function

    ''' <summary>The message on standard error, and the end of the example with exit code 2.</summary>
    Private Sub Fail(ByVal iMessage As String)
        Console.Error.WriteLine(iMessage)
        Environment.Exit(2)
    End Sub

    ''' <summary>The registry's F4 service of the key (one of its own, else a column's F4SERVICE) run on the value (several values: comma-separated).</summary>
    Private Function F4(ByVal iKey As String, ByVal iValue As String) As String
        Dim tService As Object = F4DefaultServiceProvider.DefInstance.ObtainF4Service(iKey)
        If tService Is Nothing Then tService = F4DefaultServiceProvider.DefInstance.ObtainF4Service(CType(New XmlDocument().ReadNode(XmlReader.Create(New IO.StringReader("<column F4SERVICE=""" & iKey & """/>"))), XmlElement))
        If tService Is Nothing Then Fail("no F4 service for the key " & iKey)
        If TypeOf tService Is F4DialogReturnValuesService Then Return String.Join(",", CType(tService.RunF4(iValue.Split(","c), BExWindowController.MainForm), Object()))
        Return tService.RunF4(iValue, BExWindowController.MainForm)
    End Function

    ''' <summary>What the property grid's F4 button does on the parameter: the registry's parameter service on its instance.</summary>
    Private Sub F4Param(ByVal iParam As XmlElement)
        F4Values("F4:PARAM", "F4:PARAMINSTANCE", Nothing, Instance(iParam))
    End Sub

    ''' <summary>The registry's service of the key for several values run on the values.</summary>
    Private Sub F4Values(ByVal iKey As String, ByVal ParamArray iValues As Object())
        CType(F4DefaultServiceProvider.DefInstance.ObtainF4Service(iKey), F4DialogReturnValuesService).RunF4(iValues, BExWindowController.MainForm)
    End Sub

    ''' <summary>The parameter instance of the bi:param, with the defaults of its context beside it, as the property grid has it.</summary>
    Private Function Instance(ByVal iParam As XmlElement) As WADcParameterInstance
        Dim tContext As XmlElement = WADsBIXDoc.GetBIContextElement(iParam, False)
        Return WADcParameterSet.getParameterSet(tContext, WADPreviousNodeServices.getBIPreviousElement(tContext), WebTemplateFactory.CurTemplate).getParameterInstanceOfChildNode(iParam)
    End Function

    ''' <summary>The current messages of the server, one a line.</summary>
    Private Sub PrintMessages()
        For Each tMessage As BExSB.BExSBMsg In WADsMessages.CurrentMessagesAsIList
            Console.WriteLine(tMessage.State.ToString & ": " & tMessage.MsgDisplayText)
        Next
    End Sub

    ''' <summary>The bi:param named args(3) of the bi:item named args(2).</summary>
    Private Function ItemParam(ByVal iDoc As XmlDocument, ByVal args As String()) As XmlElement
        Return Found(FindNamed(iDoc, "item", args(2)).SelectSingleNode("bi:param[@name='" & args(3) & "']", BINamespaceManager.xmlnsmgr), "param " & args(3) & " in item " & args(2))
    End Function

    ''' <summary>The script dialog on the item's parameter, with the default of the item's type beside it.</summary>
    Private Sub EditScript(ByVal iDoc As XmlDocument, ByVal iParam As XmlElement)
        Dim tItem As XmlElement = CType(iParam.ParentNode, XmlElement)
        WADdlgEscaped.Run(iDoc, iParam, tItem, BExWindowController.MainForm, Instance(iParam).PreviousNode)
    End Sub

    ''' <summary>The wizard in the main window on the template; its document expanded on Finish, nothing on Cancel.</summary>
    Private Function RunWizard(ByVal iTemplate As WebTemplate) As XmlDocument
        ' The designer opens the wizard only on a template of a pattern that its configuration holds.
        If WADWizTemplateShared.DialogPathNode(iTemplate.CWTypeName) Is Nothing Then Fail("the template is no pattern of the configuration (its bi:pattern type: '" & iTemplate.CWTypeName & "')")

        Dim tForm As Form = BExWindowController.MainForm
        Dim tWizard As New WADctlEditViewTemplateWizard With {.Dock = DockStyle.Fill}
        tForm.ClientSize = New Drawing.Size(700, 640)
        tForm.Controls.Add(tWizard)
        AddHandler tForm.Shown, Sub() tWizard.InitControl(iTemplate)
        AddHandler tWizard.Wizard_Finished, Sub() tForm.DialogResult = DialogResult.OK
        AddHandler tWizard.Wizard_Aborted, Sub() tForm.DialogResult = DialogResult.Cancel
        Dim tOut As IO.TextWriter = Console.Out
        Console.SetOut(Console.Error) ' what the runtime writes meanwhile does not belong to the printed template
        Dim tResult As DialogResult = tForm.ShowDialog()
        Console.SetOut(tOut)
        Return If(tResult = DialogResult.OK, iTemplate.XML, New XmlDocument)
    End Function

    ''' <summary>A template or document as indented XML, anything else as its text.</summary>
    Private Sub Print(ByVal iResult As Object)
        If TypeOf iResult Is WebTemplate Then iResult = CType(iResult, WebTemplate).XML
        If TypeOf iResult Is XmlNode Then iResult = BExXMLServices.BExXMLShared.IndentString(CType(iResult, XmlNode))
        Console.Write(iResult)
        Console.WriteLine()
    End Sub

End Module
