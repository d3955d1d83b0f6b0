Imports com.sap.bi.et.common
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.wiz
Imports Result = com.sap.bi.et.wad.wiz.WADdlgCommandSequence.EnumCommandEditResult

''' <summary>The command wizard on a parameter of command type.</summary>
Public Class CommandWizardTests

    ''' <summary>
    ''' Runs the command wizard on the ACTION parameter of a button group and checks the XML it
    ''' writes: a new command, one inserted at an index or appended, an edit merged into its
    ''' element, a deletion, and the lookup of a target data provider. Param fills the {0}
    ''' placeholder with command elements and returns that parameter. PickCommand, SetValue and the
    ''' page buttons step the wizard from the answer registered before Run. The template supplies a
    ''' data provider DP and an item TABLE for commands to target.
    ''' </summary>
    Private Const Template As String =
        "<bi:bisp xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""><bi:data_provider type=""QUERY_VIEW_DATA_PROVIDER"" name=""DP"" /><bi:item type=""ANALYSIS_ITEM"" name=""TABLE"" />" &
        "<bi:item type=""BUTTON_GROUP_ITEM"" name=""B""><bi:param name=""ACTION"" value=""%NV%"">{0}</bi:param></bi:item></bi:bisp>"
    ''' <summary>
    ''' An OPEN_URL command with only its URL set, used as the existing command in the edit test.
    ''' </summary>
    Private Const Url As String = "<bi:command type=""OPEN_URL""><bi:param name=""URL"" value=""u"" /></bi:command>"

    Private Shared Function Param(ByVal iCommands As String) As XmlElement
        Return CType(LoadDoc(String.Format(Template, iCommands)).SelectSingleNode("//bi:param[@name='ACTION']", BINamespaceManager.xmlnsmgr), XmlElement)
    End Function

    ' Sets a value in the grid of the wizard page named, as an edit of its cell does.
    Friend Shared Sub SetValue(ByVal iWizard As Form, ByVal iPage As String, ByVal iRow As Integer, ByVal iValue As String)
        ' Searching inside the named page control picks that page's grid rather than the first
        ' grdParameters anywhere in the wizard.
        Find(Of DataGridView)(Find(Of Control)(iWizard, iPage), "grdParameters").Rows(iRow).Cells(1).Value = iValue
    End Sub

    Friend Shared Sub PickCommand(ByVal iWizard As WADdlgBICommandWizard, ByVal iType As String)
        Find(Of WADctlSelectCommand)(iWizard, "ctlSelectCommand").SelectedTypeName = iType
        ' Next is enabled before the click because PerformClick does nothing on a disabled button.
        iWizard.btnNext.Enabled = True
        iWizard.btnNext.PerformClick()
    End Sub

    ''' <summary>Answers the command wizard that opens next: an OPEN_URL command to the URL, finished.</summary>
    Friend Shared Sub AnswerWithOpenURL(ByVal iURL As String)
        WhenShown(Of WADdlgBICommandWizard)(
            Sub(w)
                PickCommand(w, "OPEN_URL")
                SetValue(w, "ctlCommandParameter", 0, iURL)
                ' This second Next finishes the wizard, since OPEN_URL goes straight from the
                ' command choice to its parameter page.
                w.btnNext.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Public Sub ACommandChosenTargetedAndParameterisedGoesIntoTheParameter()
        Dim tParam As XmlElement = Param("")
        Dim tNode As XmlElement = Nothing
        WhenShown(Of WADdlgBICommandWizard)(
            Sub(f)
                ' The pages run choice, target, then parameters: row 0 of the target grid becomes
                ' TARGET_ITEM_REF=TABLE, and row 0 of the parameter grid becomes VISIBLE=false,
                ' matching the expected XML order.
                PickCommand(f, "SET_ITEM_VISIBILITY")
                SetValue(f, "ctlCommandTarget", 0, "TABLE")
                f.btnNext.PerformClick()
                SetValue(f, "ctlCommandParameter", 0, "false")
                f.btnNext.PerformClick()
            End Sub)
        ' tNode goes in as Nothing, and Run hands back the created command through it; the
        ' assertion below requires it to be the parameter's first child.
        Assert.Equal(Result.Finished, WADdlgBICommandWizard.Run(tNode, tParam, True, True, Nothing, Nothing))
        Assert.Equal("<bi:param name=""ACTION"" xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""><bi:command type=""SET_ITEM_VISIBILITY"">" &
                     "<bi:param name=""TARGET_ITEM_REF"" value=""TABLE"" /><bi:param name=""VISIBLE"" value=""false"" /></bi:command></bi:param>", tParam.OuterXml)
        Assert.Same(tParam.FirstChild, tNode)
    End Sub

    <Theory>
    <InlineData(0, "OPEN_URL,SET_ITEM_VISIBILITY")>
    <InlineData(-1, "SET_ITEM_VISIBILITY,OPEN_URL")>
    Public Sub ACommandWithoutTargetSkipsTheTargetPageAndGoesToTheIndexOrTheEnd(ByVal iIndex As Integer, ByVal iOrder As String)
        ' Index 0 inserts the new OPEN_URL before the existing SET_ITEM_VISIBILITY, while -1
        ' appends it, giving the two orders in the data rows.
        Dim tParam As XmlElement = Param("<bi:command type=""SET_ITEM_VISIBILITY"" />")
        Dim tParameterPageShown As Boolean
        WhenShown(Of WADdlgBICommandWizard)(
            Sub(f)
                PickCommand(f, "OPEN_URL")
                ' Read right after the pick, so a visible parameter page shows that the target
                ' page was skipped.
                tParameterPageShown = Find(Of Control)(f, "ctlCommandParameter").Visible
                f.btnNext.PerformClick()
            End Sub)
        Assert.Equal(Result.Finished, WADdlgBICommandWizard.Run(Nothing, tParam, True, True, Nothing, Nothing, iIndex))
        Assert.True(tParameterPageShown)
        Assert.Equal(iOrder, String.Join(",", tParam.ChildNodes.Cast(Of XmlElement).Select(Function(c) c.GetAttribute("type"))))
    End Sub

    <Fact>
    Public Sub AnEditedCommandIsMergedIntoItsElementAndDeleteRemovesIt()
        Dim tParam As XmlElement = Param(Url)
        ' tNode starts as the existing command, and after Run it must still be that same element,
        ' so the edit merges into it instead of replacing it.
        Dim tCommand As XmlElement = CType(tParam.FirstChild, XmlElement), tNode As XmlElement = tCommand
        WhenShown(Of WADdlgBICommandWizard)(
            Sub(f)
                ' Per the expected XML, row 1 of OPEN_URL's parameters is NEW_WINDOW, and row 0
                ' keeps URL=u.
                SetValue(f, "ctlCommandParameter", 1, "true")
                f.btnNext.PerformClick()
            End Sub)
        Assert.Equal(Result.Finished, WADdlgBICommandWizard.Run(tNode, tParam, True, True, Nothing, Nothing, 0))
        Assert.Same(tCommand, tNode)
        Assert.Same(tCommand, tParam.FirstChild)
        Assert.Equal("<bi:param name=""URL"" value=""u"" xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" /><bi:param name=""NEW_WINDOW"" value=""true"" xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" />",
                     String.Concat(tCommand.ChildNodes.Cast(Of XmlNode).Select(Function(c) c.OuterXml)))
        ' A second run on the same node: Delete removes the command and leaves the parameter
        ' without children.
        WhenShown(Of WADdlgBICommandWizard)(Sub(f) Click(f, "btnDelete"))
        Assert.Equal(Result.Deleted, WADdlgBICommandWizard.Run(tNode, tParam, True, True, Nothing, Nothing))
        Assert.False(tParam.HasChildNodes)
    End Sub

    ''' <summary>The type of the data provider that a set-data-provider-parameters command targets is found: no warning that it cannot be determined.</summary>
    <Fact>
    Public Sub TheTargetDataProviderOfAParameterSetIsFound()
        Dim tParam As XmlElement = Param("<bi:command type=""SET_DATA_PROVIDER_PARAMETERS""><bi:cmd_data_provider_parameters type=""QUERY_VIEW_DATA_PROVIDER"" /><bi:param name=""TARGET_DATA_PROVIDER_REF"" value=""DP"" /></bi:command>")
        ' A fresh main form means the check below sees only what this run adds; Finally disposes
        ' it and puts the original back for later tests.
        Dim tMain As Form = BExWindowController.MainForm
        BExWindowController.MainForm = New Form
        Try
            WhenShown(Of WADdlgBICommandWizard)(Sub(f) Click(f, "btnCancel"))
            Assert.Equal(Result.Cancel, WADdlgBICommandWizard.Run(CType(tParam.FirstChild, XmlElement), tParam, True, True, Nothing, Nothing))
            ' The test takes the absence of a BExSB control on the main form as the absence of the
            ' warning that the provider's type cannot be determined.
            Assert.Null(BExWindowController.MainForm.Controls("BExSB"))
        Finally
            BExWindowController.MainForm.Dispose()
            BExWindowController.MainForm = tMain
        End Try
    End Sub

End Class
