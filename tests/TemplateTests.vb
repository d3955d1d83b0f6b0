Imports System.IO
Imports com.sap.bi.et.common
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.WADBackend
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.wiz

Public Class TemplateTests

    Private Const Pattern As String = "<bi:bisp xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""><bi:initialpattern><bi:pattern type=""&1""><bi:param name=""TITLE"" value=""Mine"" /></bi:pattern></bi:initialpattern></bi:bisp>"

    ''' <summary>Points the backend stand-in at the folder (the shipped repository by default), Nothing: not connected.</summary>
    Private Shared Sub Connect(Optional ByVal iFolder As String = "repository")
        Environment.SetEnvironmentVariable("WAD_REPOSITORY", If(iFolder Is Nothing, Nothing, BExFileServices.ResolveFilename(iFolder)))
        WADOSDialogues.InitRfcConnection(True)
    End Sub

    Private Shared Function PatternFile(ByVal iType As String) As String
        Dim tFile As String = Path.GetTempFileName()
        File.WriteAllText(tFile, WADR3Text.WADText("", Pattern, iType))
        Return tFile
    End Function

    ''' <summary>Answers the repository dialog: the entry named (or, typed, a new name) and OK; Nothing cancels.</summary>
    Private Shared Sub Answer(ByVal iName As String, Optional ByVal iTyped As Boolean = False)
        WhenShown(Of RepositoryDialog)(
            Sub(f)
                If iName Is Nothing Then
                    Find(Of Button)(f, "btnCancel").PerformClick()
                    Return
                End If
                If iTyped Then Find(Of TextBox)(f, "txtTechName").Text = iName
                For Each tItem As ListViewItem In Find(Of ListView)(f, "lsvObjects").Items
                    tItem.Selected = tItem.Text = iName
                Next
                Find(Of Button)(f, "btnOK").PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub TemplateFilesAreWrittenReadAndTyped()
        Dim tMsg As String = "", tOut As String = Path.GetTempFileName()
        Dim tTemplate As WebTemplate = WADWizTemplateShared.LoadTemplate(PatternFile("simple_page"), tMsg)
        Assert.True(WADWizTemplateShared.GenerateTemplate(tTemplate, tOut, tMsg))
        Assert.Equal(tTemplate.ValidDocumentText, File.ReadAllText(tOut))
        WADWizTemplateShared.Init()
        Assert.Equal("PT_SIMPLE_PAGE", WADWizTemplateShared.FindTemplateType(tOut).CWTypeName)
    End Sub

    <Fact>
    Public Sub TemplateFilesFailWithAMessage()
        Dim tMsg As String = ""
        Assert.Null(WADWizTemplateShared.LoadTemplate("/no/such/file.xml", tMsg))
        Assert.Contains("file.xml", tMsg)
        tMsg = ""
        Assert.False(WADWizTemplateShared.GenerateTemplate(WebTemplateFactory.DefInstance.CreateNewTemplate(False, "", ""), "/no/such/out.xml", tMsg))
        Assert.NotEqual("", tMsg)
        WADWizTemplateShared.Init()
        Assert.Null(WADWizTemplateShared.FindTemplateType(PatternFile("UNKNOWN_PAGE")))
    End Sub

    <Fact>
    Public Sub OpenTemplateLoadsTheChosenRepositoryTemplate()
        Connect()
        Dim tMsg As String = ""
        Answer("SALES_OVERVIEW")
        Dim tTemplate As WebTemplate = WADWizTemplateShared.OpenTemplate(tMsg)
        Assert.Equal("Sales Overview", tTemplate.TxtLG)
        Assert.NotNull(tTemplate.XML.SelectSingleNode("//bi:data_provider/bi:param[@value='SALES_BY_REGION']", BINamespaceManager.xmlnsmgr))
    End Sub

    <Fact>
    Public Sub OpenQueryGivesTheQueryAndItsInfoProvider()
        Connect()
        Dim tQuery As String = "", tCube As String = ""
        Answer("OPEN_ORDERS")
        Assert.True(WADWizTemplateShared.OpenQuery(tQuery, tCube))
        Assert.Equal("OPEN_ORDERS ORDERS_CUBE", tQuery & " " & tCube)
    End Sub

    <Fact>
    Public Sub UploadTemplateStoresUnderTheSavedName()
        Dim tRepository As String = Path.Combine(Path.GetTempPath(), "h3a-repository-" & Guid.NewGuid.ToString("N"))
        BExFileServices.SynchronizeDirectoriesFN(BExFileServices.ResolveFilename("repository"), tRepository, True, True, Nothing)
        Connect(tRepository)
        Dim tMsg As String = "", tName As String = ""
        Dim tTemplate As WebTemplate = WADWizTemplateShared.LoadTemplate(PatternFile("PT_SIMPLE_PAGE"), tMsg)
        Answer("NEW_PAGE", True)
        Assert.True(WADWizTemplateShared.UploadTemplate(tTemplate, tMsg, tName, Nothing))
        Assert.Equal("Template Saved NEW_PAGE NEW_PAGE", tMsg & " " & tName & " " & tTemplate.TechName)
        Assert.Equal(tTemplate.ValidDocumentText, File.ReadAllText(Path.Combine(tRepository, "TEMPLATE", "NEW_PAGE.xml")))
        Connect()
        Directory.Delete(tRepository, True)
    End Sub

    <Fact>
    Public Sub UploadTemplateStopsOnCancelAndWithoutConnection()
        Dim tMsg As String = "", tName As String = ""
        Dim tTemplate As WebTemplate = WebTemplateFactory.DefInstance.CreateNewTemplate(False, "", "")
        Connect()
        Answer(Nothing)
        Assert.False(WADWizTemplateShared.UploadTemplate(tTemplate, tMsg, tName, Nothing))
        Assert.Equal("Save operation cancelled/aborted", tMsg)
        Connect(Nothing)
        Assert.False(WADWizTemplateShared.UploadTemplate(tTemplate, tMsg, tName, Nothing))
        Assert.Equal("Connection to BW failed ", tMsg)
        Connect()
    End Sub

    <Fact>
    Public Sub LegalPatternNames()
        Assert.True(WADWizTemplateShared.IsLegalPatternTMPLName("_BLANK"))
        Assert.False(WADWizTemplateShared.IsLegalPatternTMPLName(""))
        Assert.True(WADWizTemplateShared.IsLegalPatternTMPLName("PT_SIMPLE_PAGE"))
        Assert.True(WADWizTemplateShared.IsLegalPatternTMPLName("PT_CASUAL_USER"))
        Assert.False(WADWizTemplateShared.IsLegalPatternTMPLName("NTA_SALES"))
        Assert.False(WADWizTemplateShared.IsLegalPatternTMPLName("NO_SUCH_PATTERN"))
    End Sub

    <Fact>
    Public Sub InitFallsBackToTheShippedConfigurationGatedBySupportPackage()
        Dim tCasual As String = "//tw:layoutnode[@typename='PT_CASUAL_USER']"
        Connect(Nothing)
        WADWizTemplateShared.Init()
        Assert.Equal(BExFileServices.ResolveFilename(Resources.DialogConfigNewFile), WADWizTemplateShared.sConfigLocation)
        Assert.Null(WADWizTemplateShared.sXMLConfig.SelectSingleNode(tCasual, BINamespaceManager.xmlnsmgr))
        Connect()
        WADWizTemplateShared.Init()
        Assert.NotNull(WADWizTemplateShared.sXMLConfig.SelectSingleNode(tCasual, BINamespaceManager.xmlnsmgr))
    End Sub

    <Fact>
    Public Sub ExpandTemplateWithAndWithoutATransform()
        Dim tTemplate As WebTemplate = WebTemplateFactory.DefInstance.CreateNewPatternTMPLTemplate("PT_SIMPLE_PAGE", "1", "", "")
        CType(tTemplate.XML.SelectSingleNode("//bi:param[@name='TITLE']", BINamespaceManager.xmlnsmgr), XmlElement).SetAttribute("value", "Quarterly Sales")
        WADWizTemplateShared.PreviewExpandTemplate(tTemplate)
        Assert.True(tTemplate.isInitialPattern())
        Assert.True(WADWizTemplateShared.ExpandTemplate(tTemplate))
        Assert.Equal("6 Quarterly Sales False", tTemplate.TemplateType & " " & tTemplate.TxtLG & " " & tTemplate.isInitialPattern())

        Dim tPlain As WebTemplate = WebTemplateFactory.DefInstance.CreateNewTemplate(False, "", "")
        tPlain.SetXMLFromStringDirect(WADR3Text.WADText("", Pattern, "NO_TRANSFORM"))
        Assert.True(WADWizTemplateShared.ExpandTemplate(tPlain))
        Assert.Equal("<bi:bisp xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""><bi:param name=""TITLE"" value=""Mine"" /></bi:bisp>", tPlain.XML.OuterXml)
        Assert.Equal(0, tPlain.TemplateType)
    End Sub

End Class
