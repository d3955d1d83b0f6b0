Imports System.Windows.Forms
Imports System.Xml
Imports com.sap.bi.et.common
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.WADBackend
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.wiz

''' <summary>
''' The host's part: a main window, the backend stand-in pointed at a repository (WAD_REPOSITORY, by
''' default the one beside the example), the template named on the command line (the designer's
''' current template), one job run on it, and the resulting template printed to standard output.
'''   example functionname TEMPLATE PARAMNAME   the "Choose Function" dialog on that bi:param
'''   example maintainitem TEMPLATE ITEMNAME     the parameters of that bi:item in the property grid
'''   example text TEMPLATE PARAMNAME            the text dialog on that bi:param
''' </summary>
Module Program

    Sub Main(ByVal args As String())
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: example JOB TEMPLATE [ARGS...]")
            Environment.Exit(2)
        End If
        Application.EnableVisualStyles()
        BExWindowController.MainForm = New Form With {.Text = "Web Template Designer"}
        If Environment.GetEnvironmentVariable("WAD_REPOSITORY") Is Nothing Then Environment.SetEnvironmentVariable("WAD_REPOSITORY", BExFileServices.ResolveFilename("repository"))
        WADOSDialogues.InitRfcConnection(False)
        Dim tDoc As XmlDocument = WebTemplateFactory.DefInstance.CreateNewTemplate(False, "", "").XML
        tDoc.Load(args(1))

        Select Case args(0).ToLowerInvariant
            Case "functionname"
                Dim tParam As XmlElement = FindParam(tDoc, args(2))
                WADdlgFunctionName.Run(tDoc, tParam, CType(tParam.ParentNode, XmlElement), BExWindowController.MainForm)
            Case "maintainitem"
                WADdlgMaintainMItem.MaintainItem(FindNamed(tDoc, "item", args(2)), BExWindowController.MainForm)
            Case "text" : WADdlgBIText.Run(tDoc, Nothing, FindParam(tDoc, args(2)), BExWindowController.MainForm)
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

    Private Sub Print(ByVal iNode As XmlNode)
        Dim tSettings As New XmlWriterSettings With {.Indent = True, .OmitXmlDeclaration = True}
        Using tWriter As XmlWriter = XmlWriter.Create(Console.Out, tSettings)
            iNode.WriteTo(tWriter)
        End Using
        Console.WriteLine()
    End Sub

End Module
