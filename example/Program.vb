Imports System.Windows.Forms
Imports System.Xml
Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.F4Service
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.RTFIntellisense
Imports com.sap.bi.et.wad.WADBackend
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.WADServices
Imports com.sap.bi.et.wad.wiz

''' <summary>
''' The host's part: a main window, the template named on the command line, one job run on it,
''' and the resulting template printed to standard output.
'''   example functionname TEMPLATE PARAMNAME   the "Choose Function" dialog on that bi:param
'''   example maintainitem TEMPLATE ITEMNAME     the parameters of that bi:item in the property grid
'''   example f4 TEMPLATE KEY [VALUE]            the F4 service of that key run on the value; prints its result
'''   example pick TEMPLATE TYPE [VALUE]         the open dialog of F4:TYPE (BTMP BITM PLSE PLSQ OD:QV ...); prints the choice
'''   example f4param TEMPLATE CONTEXT PARAMNAME the property grid's F4 on that parameter of the item, data provider or command
'''   example characteristic TEMPLATE STATE:OBJECT:CHAR  the characteristics of the object; prints the one chosen
'''   example itemproperty TEMPLATE ITEMNAME     the item, escaped, through F4DialogReturnItemProperty; prints it escaped
'''   example planningfunction TEMPLATE          picks the function of the execute-planning-function command
'''   example customitem TEMPLATE ITEMNAME       the hosted editor of a chart or report item
'''   example rtfvaluehelp TEMPLATE URN           the rich-text editor's extended value help of a biwad:// URN
''' </summary>
Module Program

    Sub Main(ByVal args As String())
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: example JOB TEMPLATE [ARGS...]")
            Environment.Exit(2)
        End If
        Application.EnableVisualStyles()
        BExWindowController.MainForm = New Form With {.Text = "Web Template Designer"}
        If Environment.GetEnvironmentVariable("WAD_REPOSITORY") Is Nothing Then Environment.SetEnvironmentVariable("WAD_REPOSITORY", IO.Path.Combine(BExFileServices.GetEntryAssemblyDirectory, "repository"))
        WADOSDialogues.InitRfcConnection(False)
        WADsF4ServiceProviderFactory.Init()
        WADsRTFF4Services.starter = True
        Dim tDoc As XmlDocument = WebTemplateFactory.DefInstance.CreateNewTemplate(False, "", "").XML
        tDoc.Load(args(1))

        Select Case args(0).ToLowerInvariant
            Case "functionname"
                Dim tParam As XmlElement = FindParam(tDoc, args(2))
                WADdlgFunctionName.Run(tDoc, tParam, CType(tParam.ParentNode, XmlElement), BExWindowController.MainForm)
            Case "maintainitem"
                WADdlgMaintainMItem.MaintainItem(FindNamed(tDoc, "item", args(2)), BExWindowController.MainForm)
            Case "f4"
                Console.WriteLine(F4(args(2), If(args.Length > 3, args(3), "")))
            Case "pick"
                Console.WriteLine(F4("F4:" & args(2), If(args.Length > 3, args(3), "")))
            Case "f4param"
                F4Param(CType(tDoc.SelectSingleNode("//bi:*[not(self::bi:param)][@name='" & args(2) & "' or @type='" & args(2) & "']//bi:param[@name='" & args(3) & "']", BINamespaceManager.xmlnsmgr), XmlElement))
            Case "characteristic"
                Console.WriteLine(F4("F4:DP:CHAR", args(2)))
            Case "itemproperty"
                Console.WriteLine(F4("F4:BITM:PROP:VALUE", EscapingServices.HTMLEncode(FindNamed(tDoc, "item", args(2)).OuterXml)))
            Case "planningfunction"
                F4Param(CType(tDoc.SelectSingleNode("//bi:command[@type='EXECUTE_PLANNING_FUNCTION']/bi:param[@name='PLANNING_FUNCTION']", BINamespaceManager.xmlnsmgr), XmlElement)) : PrintMessages()
            Case "customitem"
                Console.WriteLine(WADsF4GUIServices.isCustomDialogItem(FindNamed(tDoc, "item", args(2))) AndAlso WADsF4GUIServices.CallCustomItemDialog(FindNamed(tDoc, "item", args(2)), BExWindowController.MainForm))
            Case "rtfvaluehelp"
                With WADRTFISEditor.RequestExtendedValueHelp(Nothing, args(2)) : Console.WriteLine(.Result.ToString & " " & String.Join(",", If(.ResultValues, New String() {}))) : End With
            Case Else
                Console.Error.WriteLine("unknown job: " & args(0))
                Environment.Exit(2)
        End Select

        Print(tDoc)
    End Sub

    Private Function FindParam(ByVal iDoc As XmlDocument, ByVal iName As String) As XmlElement
        Return CType(iDoc.SelectSingleNode("//bi:param[@name='" & iName & "']", BINamespaceManager.xmlnsmgr), XmlElement)
    End Function

    Private Function FindNamed(ByVal iDoc As XmlDocument, ByVal iKind As String, ByVal iName As String) As XmlElement
        Return CType(iDoc.SelectSingleNode("//bi:" & iKind & "[@name='" & iName & "']", BINamespaceManager.xmlnsmgr), XmlElement)
    End Function

    ''' <summary>The registry's F4 service of the key (one of its own, else a column's F4SERVICE) run on the value (several values: comma-separated).</summary>
    Private Function F4(ByVal iKey As String, ByVal iValue As String) As String
        Dim tService As Object = F4DefaultServiceProvider.DefInstance.ObtainF4Service(iKey)
        If tService Is Nothing Then tService = F4DefaultServiceProvider.DefInstance.ObtainF4Service(CType(New XmlDocument().ReadNode(XmlReader.Create(New IO.StringReader("<column F4SERVICE=""" & iKey & """/>"))), XmlElement))
        If TypeOf tService Is F4DialogReturnValuesService Then Return String.Join(",", CType(tService.RunF4(iValue.Split(","c), BExWindowController.MainForm), Object()))
        Return tService.RunF4(iValue, BExWindowController.MainForm)
    End Function

    ''' <summary>What the property grid's F4 button does on the parameter: the registry's parameter service on its instance.</summary>
    Private Sub F4Param(ByVal iParam As XmlElement)
        Dim tInstance As WADcParameterInstance = WADcParameterSet.getParameterSet(WADsBIXDoc.GetBIContextElement(iParam, False), Nothing, WebTemplateFactory.CurTemplate).getParameterInstanceOfChildNode(iParam)
        CType(F4DefaultServiceProvider.DefInstance.ObtainF4Service("F4:PARAM"), F4DialogReturnValuesService).RunF4(New Object() {"F4:PARAMINSTANCE", Nothing, tInstance}, BExWindowController.MainForm)
    End Sub

    ''' <summary>The current messages of the server, one a line.</summary>
    Private Sub PrintMessages()
        For Each tMessage As BExSB.BExSBMsg In WADsMessages.CurrentMessagesAsIList
            Console.WriteLine(tMessage.State.ToString & ": " & tMessage.MsgDisplayText)
        Next
    End Sub

    Private Sub Print(ByVal iNode As XmlNode)
        Dim tSettings As New XmlWriterSettings With {.Indent = True, .OmitXmlDeclaration = True}
        Using tWriter As XmlWriter = XmlWriter.Create(Console.Out, tSettings)
            iNode.WriteTo(tWriter)
        End Using
        Console.WriteLine()
    End Sub

End Module
