Imports com.sap.bi.et.common
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.wiz

''' <summary>The "New Web Template" dialog and the favourites kept in the registry.</summary>
Public Class NewTemplateTests
    Implements IDisposable

    ''' <summary>
    ''' Registry key under which every ticked pattern type is stored as a value; the first test
    ''' reads PT_SIMPLE_PAGE with "0" as the default, so it sees "1" only if ticking wrote it.
    ''' </summary>
    Private Const cFavourites As String = "WAD\WAD_TMPL\\LISTSETTINGS"
    ''' <summary>
    ''' XML of an empty template root. The Blank Template button and the BI_BLANK favourite must
    ''' both give exactly this document.
    ''' </summary>
    Private Const cBlank As String = "<bi:bisp xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" />"

    ''' <summary>
    ''' Created along with each test instance, so it is in place before the constructor changes
    ''' anything; Dispose disposes it after the two skip settings are restored.
    ''' </summary>
    Private ReadOnly mSettings As New UserSettings
    ''' <summary>
    ''' Read by a field initializer, which runs before the constructor body sets the setting to
    ''' False, so Dispose puts back the user's own value.
    ''' </summary>
    Private ReadOnly mSkip As Boolean = PubSettings.AppSettings.NewTemplateSkipNewDialog
    ''' <summary>
    ''' Kept for Dispose because TheSkipSettingBypassesTheDialog overwrites the stored type name
    ''' with PT_SIMPLE_PAGE.
    ''' </summary>
    Private ReadOnly mSkipTo As String = PubSettings.AppSettings.NewTemplateTypeName

    ''' <summary>Each test starts on the shipped repository without the user's settings (favourites, skip setting); they come back after it.</summary>
    Public Sub New()
        Connect()
        ' With the skip setting off, Run shows the dialog instead of returning the stored
        ' pattern's template. The tests that drive the dialog depend on this.
        PubSettings.AppSettings.NewTemplateSkipNewDialog = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        PubSettings.AppSettings.NewTemplateSkipNewDialog = mSkip
        PubSettings.AppSettings.NewTemplateTypeName = mSkipTo
        mSettings.Dispose()
    End Sub

    ''' <summary>
    ''' Control has no public member that raises DoubleClick, so the protected OnDoubleClick is
    ''' looked up with the NonPublic and Instance flags and invoked with empty event arguments.
    ''' </summary>
    Private Shared Sub DoubleClick(ByVal iControl As Control)
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(iControl, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Reads Text by late binding, so the same helper serves TreeNodeCollection and ListView items,
    ''' whose elements share only that property name.
    ''' </summary>
    Private Shared Function Texts(ByVal iNodes As IEnumerable) As String()
        Return (From tNode In iNodes Select CStr(CallByName(tNode, "Text", CallType.Get))).ToArray
    End Function

    <Fact>
    Public Sub ATickedPatternJoinsTheFavouritesAndADoubleClickGivesItsTemplate()
        Dim tTree As String() = Nothing, tPatterns As String() = Nothing, tList As String() = Nothing
        ' The action is registered before Run, which shows the dialog; the action then drives the
        ' open dialog and reads its controls.
        WhenShown(Of WADdlgNewTemplate)(
            Sub(f)
                Dim tNodes As TreeNodeCollection = Find(Of TreeView)(f, "trvLayouts").Nodes
                tTree = Texts(tNodes)
                ' Index 1 is the Patterns node, as the tree order asserted below shows.
                tPatterns = Texts(tNodes(1).Nodes)
                ' Ticking a pattern both adds it to the favourites list read next and writes "1"
                ' for its type under cFavourites.
                tNodes(1).Nodes(0).Checked = True
                Dim tLsv As ListView = Find(Of ListView)(f, "lsvLayouts")
                tList = Texts(tLsv.Items)
                tLsv.Items(0).Selected = True
                ' A double-click on the selected favourite closes the dialog, and Run returns that
                ' pattern's template.
                DoubleClick(tLsv)
            End Sub)
        Dim tTemplate As WebTemplate = WADdlgNewTemplate.Run(Nothing)
        Assert.Equal(New String() {"Blank Template", "Patterns", "Web Applications"}, tTree)
        Assert.Equal(New String() {"Simple Page"}, tPatterns)
        Assert.Equal(New String() {"Simple Page"}, tList)
        Assert.Equal("1", BExRegistryServices.RegistryGet(cFavourites, "PT_SIMPLE_PAGE", "0"))
        ' The expected XML comes from a pattern template built with the same arguments, so the
        ' dialog must create nothing beyond the plain pattern.
        Assert.Equal(WebTemplateFactory.DefInstance.CreateNewPatternTMPLTemplate("PT_SIMPLE_PAGE", "1", "", "").XML.OuterXml, tTemplate.XML.OuterXml)
    End Sub

    ''' <summary>The skip setting gives the stored pattern's template without the dialog; without it the dialog shows and Blank Template gives an empty template.</summary>
    <Fact>
    Public Sub TheSkipSettingBypassesTheDialog()
        ' The first Run below returns without a dialog because the setting is on, so this handler
        ' answers the second Run, made after the setting is turned off.
        WhenShown(Of WADdlgNewTemplate)(Sub(f) Click(f, "btnBlankTemplate"))
        PubSettings.AppSettings.NewTemplateSkipNewDialog = True
        PubSettings.AppSettings.NewTemplateTypeName = "PT_SIMPLE_PAGE"
        ' With the skip setting on, the stored type PT_SIMPLE_PAGE yields a template that is still
        ' an unexpanded initial pattern.
        Assert.True(WADdlgNewTemplate.Run(Nothing).isInitialPattern)
        PubSettings.AppSettings.NewTemplateSkipNewDialog = False
        Assert.Equal(cBlank, WADdlgNewTemplate.Run(Nothing).XML.OuterXml)
    End Sub

    ''' <summary>An existing web application gives a new template with the document of its template in the repository.</summary>
    <Fact>
    Public Sub AWebApplicationGivesANewCopyOfItsTemplate()
        WhenShown(Of WADdlgNewTemplate)(
            Sub(f)
                ' Tab 1 holds the repository objects. Node 2 of the layouts tree is Web
                ' Applications, following the order asserted in the first test.
                Find(Of TabControl)(f, "tabObjectsSelection").SelectedIndex = 1
                Find(Of TreeView)(f, "trvLayouts").SelectedNode = Find(Of TreeView)(f, "trvLayouts").Nodes(2).Nodes(0)
                Click(f, "btnOK")
            End Sub)
        Dim tTemplate As WebTemplate = WADdlgNewTemplate.Run(Nothing)
        ' The result is marked as new, yet it keeps the repository template's long text.
        Assert.True(tTemplate.IsNew)
        Assert.Equal("Sales Overview", tTemplate.TxtLG)
    End Sub

    ''' <summary>The favourites-only selector lists the types the registry holds and raises LayoutChosen with the chosen one's template.</summary>
    <Fact>
    Public Sub TheFavouritesRaiseLayoutChosen()
        ' The favourite is written before Initialize, so the control reads it when it fills its
        ' list.
        BExRegistryServices.RegistrySet(cFavourites, "BI_BLANK", "1")
        Dim tFavourites As New WADctlSelectFavouriteLayouts
        Dim tChosen As WebTemplate = Nothing
        AddHandler tFavourites.LayoutChosen, Sub(s, t) tChosen = t
        ' Initialize fills the control, and CreateControl creates its child controls so that Find
        ' can reach lsvLayouts.
        tFavourites.Initialize()
        tFavourites.CreateControl()
        Dim tLsv As ListView = Find(Of ListView)(tFavourites, "lsvLayouts")
        Assert.Equal(New String() {"Blank Template"}, Texts(tLsv.Items))
        tLsv.Items(0).Selected = True
        DoubleClick(tLsv)
        Assert.Equal(cBlank, tChosen.XML.OuterXml)
    End Sub

End Class
