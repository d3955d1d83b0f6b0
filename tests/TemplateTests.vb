Imports System.IO
Imports com.sap.bi.et.common
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.wiz

''' <summary>
''' Exercises the shared template routines: file load and write, type lookup, repository open and
''' upload, name checks, configuration and pattern expansion. Every path a test creates goes into
''' mTempFiles so that Dispose can delete it.
''' </summary>
Public Class TemplateTests
    Implements IDisposable

    ''' <summary>
    ''' &amp;1 is where WADText puts the pattern type, so one text serves for every type the tests
    ''' need.
    ''' </summary>
    Private Const Pattern As String = "<bi:bisp xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""><bi:initialpattern><bi:pattern type=""&1""><bi:param name=""TITLE"" value=""Mine"" /></bi:pattern></bi:initialpattern></bi:bisp>"

    ''' <summary>
    ''' Holds both files and folders; ConnectToCopy adds repository folders here as well.
    ''' </summary>
    Private ReadOnly mTempFiles As New List(Of String)

    ''' <summary>After each test: the backend stand-in on the shipped repository again, the test's temporary files and folders gone.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Connect()
        For Each tFile As String In mTempFiles
            ' Folders are deleted recursively, because repository copies contain subfolders such
            ' as TEMPLATE.
            If Directory.Exists(tFile) Then Directory.Delete(tFile, True) Else File.Delete(tFile)
        Next
    End Sub

    ''' <summary>A temporary file holding the pattern template of the type (Nothing: an empty file).</summary>
    Private Function TempFile(Optional ByVal iType As String = Nothing) As String
        ' GetTempFileName already creates an empty file, so the path is recorded at once for
        ' Dispose.
        Dim tFile As String = Path.GetTempFileName()
        mTempFiles.Add(tFile)
        If iType IsNot Nothing Then File.WriteAllText(tFile, WADR3Text.WADText("", Pattern, iType))
        Return tFile
    End Function

    <Fact>
    Public Sub TemplateFilesAreWrittenReadAndTyped()
        ' tOut starts as an empty temporary file that GenerateTemplate overwrites.
        Dim tMsg As String = "", tOut As String = TempFile()
        Dim tTemplate As WebTemplate = WADWizTemplateShared.LoadTemplate(TempFile("simple_page"), tMsg)
        Assert.True(WADWizTemplateShared.GenerateTemplate(tTemplate, tOut, tMsg))
        Assert.Equal(tTemplate.ValidDocumentText, File.ReadAllText(tOut))
        ' Init is called before each FindTemplateType in these tests.
        WADWizTemplateShared.Init()
        ' The file was typed simple_page, yet lookup on the written copy yields the type name
        ' PT_SIMPLE_PAGE.
        Assert.Equal("PT_SIMPLE_PAGE", WADWizTemplateShared.FindTemplateType(tOut).CWTypeName)
    End Sub

    <Fact>
    Public Sub TemplateFilesFailWithAMessage()
        Dim tMsg As String = ""
        ' A missing file gives Nothing and a message that names the file.
        Assert.Null(WADWizTemplateShared.LoadTemplate("/no/such/file.xml", tMsg))
        Assert.Contains("file.xml", tMsg)
        tMsg = ""
        Assert.False(WADWizTemplateShared.GenerateTemplate(WebTemplateFactory.DefInstance.CreateNewTemplate(False, "", ""), "/no/such/out.xml", tMsg))
        Assert.NotEqual("", tMsg)
        WADWizTemplateShared.Init()
        ' A pattern type with no entry in the configuration gives Nothing.
        Assert.Null(WADWizTemplateShared.FindTemplateType(TempFile("UNKNOWN_PAGE")))
    End Sub

    <Fact>
    Public Sub OpenTemplateLoadsTheChosenRepositoryTemplate()
        Connect()
        Dim tMsg As String = ""
        ' Queued before OpenTemplate so that its open dialog picks SALES_OVERVIEW.
        AnswerOpen("SALES_OVERVIEW")
        Dim tTemplate As WebTemplate = WADWizTemplateShared.OpenTemplate(tMsg)
        Assert.Equal("Sales Overview", tTemplate.TxtLG)
        Assert.NotNull(tTemplate.XML.SelectSingleNode("//bi:data_provider/bi:param[@value='SALES_BY_REGION']", BINamespaceManager.xmlnsmgr))
    End Sub

    <Fact>
    Public Sub OpenQueryAndOpenViewGiveTheChosenObject()
        Connect()
        Dim tQuery As String = "", tCube As String = "", tView As String = ""
        AnswerOpen("OPEN_ORDERS")
        Assert.True(WADWizTemplateShared.OpenQuery(tQuery, tCube))
        ' Query and cube are joined so that one assertion checks both out-values.
        Assert.Equal("OPEN_ORDERS ORDERS_CUBE", tQuery & " " & tCube)
        AnswerOpen("SALES_BY_QUARTER")
        Assert.True(WADWizTemplateShared.OpenView(tView))
        Assert.Equal("SALES_BY_QUARTER", tView)
    End Sub

    <Fact>
    Public Sub UploadTemplateStoresUnderTheSavedName()
        ' ConnectToCopy returns the copied repository folder, which uploads write into.
        Dim tRepository As String = ConnectToCopy()
        mTempFiles.Add(tRepository)
        Dim tMsg As String = "", tName As String = ""
        Dim tTemplate As WebTemplate = WADWizTemplateShared.LoadTemplate(TempFile("PT_SIMPLE_PAGE"), tMsg)
        ' iTyped makes the answer a typed name rather than a chosen entry.
        AnswerOpen("NEW_PAGE", iTyped:=True)
        Assert.True(WADWizTemplateShared.UploadTemplate(tTemplate, tMsg, tName, Nothing))
        ' The message, the returned name and the template's TechName are checked together.
        Assert.Equal("Template Saved NEW_PAGE NEW_PAGE", tMsg & " " & tName & " " & tTemplate.TechName)
        ' The upload lands in the TEMPLATE folder as the saved name plus .xml.
        Assert.Equal(tTemplate.ValidDocumentText, File.ReadAllText(Path.Combine(tRepository, "TEMPLATE", "NEW_PAGE.xml")))
    End Sub

    <Fact>
    Public Sub UploadTemplateStopsOnCancelOnAnIllegalNameAndWithoutConnection()
        Dim tMsg As String = "", tName As String = ""
        Dim tTemplate As WebTemplate = WebTemplateFactory.DefInstance.CreateNewTemplate(False, "", "")
        Dim tRepository As String = ConnectToCopy()
        mTempFiles.Add(tRepository)
        ' A Nothing answer cancels the save dialog.
        AnswerOpen(Nothing)
        Assert.False(WADWizTemplateShared.UploadTemplate(tTemplate, tMsg, tName, Nothing))
        Assert.Equal("Save operation cancelled/aborted", tMsg)
        ' A name that climbs out of the folder is refused, and no N_ESC.xml appears at the
        ' repository root.
        AnswerOpen("../N_ESC", iTyped:=True)
        Assert.False(WADWizTemplateShared.UploadTemplate(tTemplate, tMsg, tName, Nothing))
        Assert.Equal("Save operation failed", tMsg)
        Assert.False(File.Exists(Path.Combine(tRepository, "N_ESC.xml")))
        ' Without a connection the upload stops before any dialog; the message keeps its trailing
        ' space.
        Connect(Nothing)
        Assert.False(WADWizTemplateShared.UploadTemplate(tTemplate, tMsg, tName, Nothing))
        Assert.Equal("Connection to BW failed ", tMsg)
    End Sub

    <Fact>
    Public Sub LegalPatternNames()
        Assert.True(WADWizTemplateShared.IsLegalPatternTMPLName("_BLANK"))
        Assert.False(WADWizTemplateShared.IsLegalPatternTMPLName(""))
        ' PT_SIMPLE_PAGE and _BLANK pass, while an empty name, NTA_SALES and an unknown pattern do
        ' not.
        Assert.True(WADWizTemplateShared.IsLegalPatternTMPLName("PT_SIMPLE_PAGE"))
        Assert.False(WADWizTemplateShared.IsLegalPatternTMPLName("NTA_SALES"))
        Assert.False(WADWizTemplateShared.IsLegalPatternTMPLName("NO_SUCH_PATTERN"))
    End Sub

    <Fact>
    Public Sub InitFallsBackToTheShippedConfiguration()
        WADWizTemplateShared.Init()
        ' With no user configuration, sConfigLocation is the shipped file resolved from the
        ' resources.
        Assert.Equal(BExFileServices.ResolveFilename(Resources.DialogConfigNewFile), WADWizTemplateShared.sConfigLocation)
    End Sub

    <Fact>
    Public Sub ExpandTemplateWithAndWithoutATransform()
        Dim tTemplate As WebTemplate = WebTemplateFactory.DefInstance.CreateNewPatternTMPLTemplate("PT_SIMPLE_PAGE", "1", "", "")
        CType(tTemplate.XML.SelectSingleNode("//bi:param[@name='TITLE']", BINamespaceManager.xmlnsmgr), XmlElement).SetAttribute("value", "Quarterly Sales")
        ' The *.tmp.txt files present before the preview are noted so that Except leaves only the
        ' new one; Single fails if zero or several appear.
        Dim tFiles As String() = Directory.GetFiles(Path.GetTempPath(), "*.tmp.txt")
        WADWizTemplateShared.PreviewExpandTemplate(tTemplate)
        Dim tPreview As String = Directory.GetFiles(Path.GetTempPath(), "*.tmp.txt").Except(tFiles).Single
        ' ChangeExtension with Nothing strips .txt, so the companion .tmp file is deleted along
        ' with the preview.
        mTempFiles.AddRange({tPreview, Path.ChangeExtension(tPreview, Nothing)})
        Assert.Contains("<title>Quarterly Sales</title>", File.ReadAllText(tPreview))
        ' Previewing does not expand the template itself.
        Assert.True(tTemplate.isInitialPattern())
        Assert.True(WADWizTemplateShared.ExpandTemplate(tTemplate))
        ' Expansion sets type 6 and takes the long text from TITLE, so the template is no longer
        ' an initial pattern.
        Assert.Equal("6 Quarterly Sales False", tTemplate.TemplateType & " " & tTemplate.TxtLG & " " & tTemplate.isInitialPattern())

        Dim tPlain As WebTemplate = WebTemplateFactory.DefInstance.CreateNewTemplate(False, "", "")
        ' A pattern type without a transform makes the pattern's own children replace the
        ' initialpattern element, and the type stays 0.
        tPlain.SetXMLFromStringDirect(WADR3Text.WADText("", Pattern, "NO_TRANSFORM"))
        Assert.True(WADWizTemplateShared.ExpandTemplate(tPlain))
        Assert.Equal("<bi:bisp xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""><bi:param name=""TITLE"" value=""Mine"" /></bi:bisp>", tPlain.XML.OuterXml)
        Assert.Equal(0, tPlain.TemplateType)
        ' Here the root itself is the initialpattern, with an empty pattern, and the result is an
        ' empty root.
        tPlain.SetXMLFromStringDirect("<bi:initialpattern xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""><bi:pattern type=""NO_TRANSFORM"" /></bi:initialpattern>")
        Assert.True(WADWizTemplateShared.ExpandTemplate(tPlain))
        Assert.Equal("<bi:bisp xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" />", tPlain.XML.OuterXml)
    End Sub

End Class
