Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.F4Service
Imports com.sap.bi.et.wad.controllib
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.RTFIntellisense
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.WADServices
Imports com.sap.bi.et.wad.wiz

''' <summary>Answers to the dialogs that the F4 services open.</summary>
Friend Module F4Fixture

    ''' <summary>Answers the XML editor: the text edited by iEdit, then OK (iEdit Nothing: Cancel).</summary>
    Public Sub AnswerXML(ByVal iEdit As Func(Of String, String))
        ' The answer is set up before the service call that opens the XML editor; on Cancel the
        ' text is left as it was, so a cancel can be tested without any edit.
        WhenShown(Of WADdlgEditXML)(
            Sub(f)
                If iEdit IsNot Nothing Then f.TheText = iEdit(f.TheText)
                ' The button depends on iEdit: any edit function means OK, and Nothing means
                ' Cancel, so one helper covers both outcomes of the editor.
                Click(f, If(iEdit Is Nothing, "btnCancel", "btnOK"))
            End Sub)
    End Sub

    ''' <summary>
    ''' Init runs on every call, so a test does not depend on another test having initialised the
    ''' registry before it.
    ''' </summary>
    Public Function F4Registry() As F4Service.IF_F4StandardInterfaces.IF_F4ServiceProviderFactory
        WADsF4ServiceProviderFactory.Init()
        ' After Init, the default provider is the same object as the factory's instance, as
        ' InitRegistersTheFactory checks; every lookup in these tests goes through it.
        Return F4DefaultServiceProvider.DefInstance
    End Function

    ''' <summary>A column whose F4SERVICE is the key.</summary>
    Public Function Column(ByVal iKey As String) As XmlElement
        ' iKey is concatenated into the attribute as it is; every key used here holds only
        ' letters, digits and colons.
        Return LoadDoc("<column F4SERVICE=""" & iKey & """ />").DocumentElement
    End Function

    ''' <summary>The registry's service of the column of the key.</summary>
    Public Function ColumnService(ByVal iKey As String) As Object
        ' The registry receives a column element rather than a key string. It reads F4SERVICE only
        ' from a column: a row element with the same attribute gets Nothing.
        Return F4Registry.ObtainF4Service(Column(iKey))
    End Function

    ''' <summary>The property grid's F4 on the parameter instance.</summary>
    Public Function F4Param(ByVal iParam As WADcParameterInstance) As Object()
        ' The request array holds the name F4:PARAMINSTANCE, Nothing and the instance. The first
        ' element of the result depends on the parameter: function names and scripts return the
        ' instance itself, while commands and texts return True.
        Return CType(F4Registry.ObtainF4Service("F4:PARAM"), F4DialogReturnValuesService).RunF4(New Object() {"F4:PARAMINSTANCE", Nothing, iParam}, Nothing)
    End Function

End Module

''' <summary>The F4 registry hands out the services of the keys; the object pickers.</summary>
Public Class F4RegistryTests

    <Fact>
    Public Sub InitRegistersTheFactoryWhoseServiceRunsTheF4Function()
        WADsF4ServiceProviderFactory.Init()
        Assert.Same(WADsF4ServiceProviderFactory.Definstance, F4DefaultServiceProvider.DefInstance)
        ' A value without a colon is not a STATE:OBJECT:CHARACTERISTIC path, so it comes back
        ' unchanged; no dialog answer is set up for this call.
        Assert.Equal("NO_COLON", CType(ColumnService("F4:DP:CHAR"), F4DialogReturnValueService).RunF4("NO_COLON", Nothing))
    End Sub

    ''' <summary>The value lists of a characteristic of the object (STATE:OBJECT:CHARACTERISTIC) and of the current template's data providers.</summary>
    <Theory>
    <InlineData("F4:DP:CHAR", "QUERY:SALES_BY_REGION:0REGION", 2, "0CALMONTH=Calendar Month,ZSTORE=Store,0REGION=Region", "0REGION")>
    <InlineData("F4:DP", "", 0, "DP=QUERY_VIEW_DATA_PROVIDER", "DP")>
    Public Sub AValueListServiceListsItsValuesAndReturnsTheKeyChosen(ByVal iKey As String, ByVal iOld As String, ByVal iIndex As Integer, ByVal iListed As String, ByVal iExpected As String)
        ' Worked case: the old value names characteristic 0REGION of object SALES_BY_REGION. The
        ' list shows 0CALMONTH, ZSTORE and 0REGION as key=text entries, and index 2 returns only
        ' the key 0REGION. For F4:DP, an empty old value still lists the template's data provider
        ' DP.
        NewTemplate()
        Dim tListed As New List(Of String)
        ' The answer picks the row by index and confirms with OK; AnswerValueHelp fills tListed
        ' with the entries that were shown.
        AnswerValueHelp(Sub(v)
                            v.ctlValueHelp.SelectedIndex = iIndex
                            v.rdbtnValuehelp.Checked = True
                            v.ctlValueHelp.btnOK.PerformClick()
                        End Sub, tListed)
        Assert.Equal(iExpected, CType(ColumnService(iKey), F4DialogReturnValueService).RunF4(iOld, Nothing))
        ' The listed entries are compared as one comma-joined string, so both order and content
        ' are checked.
        Assert.Equal(iListed, String.Join(",", tListed))
    End Sub

    ''' <summary>
    ''' With Connect(Nothing), the three attribute editors return Nothing for a value that is not
    ''' XML. The two item-property services hand a non-BI value back unchanged, and F4:BITM turns
    ''' A:B into NOT:CONNECTED.
    ''' </summary>
    <Theory>
    <InlineData("F4COMMANDATTRIBUTE", "not xml", Nothing)>
    <InlineData("F4TEXTATTRIBUTE", "not xml", Nothing)>
    <InlineData("F4XMLEDITATTRIBUTE", "not xml", Nothing)>
    <InlineData("column:F4:BITM:PROP:VALUE", "not bi", "not bi")>
    <InlineData("column:F4:BITM:PROP:CHILD", "not bi", "not bi")>
    <InlineData("column:F4:BITM", "A:B", "NOT:CONNECTED")>
    Public Sub EachKeyGivesTheServiceOfItsFunction(ByVal iKey As String, ByVal iOld As String, ByVal iExpected As String)
        NewTemplate()
        Connect(Nothing)
        ' Keys marked column: are resolved through a column element. "column:" is seven characters
        ' long, so Substring(7) turns column:F4:BITM into F4:BITM; other keys are looked up as
        ' plain strings.
        Dim tService As Object = If(iKey.StartsWith("column:"), ColumnService(iKey.Substring(7)), F4Registry.ObtainF4Service(iKey))
        Assert.Equal(iExpected, CType(tService, F4DialogReturnValueService).RunF4(iOld, Nothing))
    End Sub

    <Fact>
    Public Sub ParameterRequestsGetTheParameterServiceAndOthersNothingOrTheQueryView()
        ' tParam is a bi:param of the shared Template, found through the bi namespace manager.
        Dim tParam As XmlElement = LoadDoc(Template).SelectSingleNode("//bi:param", BINamespaceManager.xmlnsmgr)
        ' The same request is made in four forms: the key string, the element itself, an array
        ' holding the element, and a column whose F4SERVICE is F4:PARAM.
        For Each tArgs As Object In New Object() {"F4:PARAM", tParam, New Object() {tParam}, Column("F4:PARAM")}
            ' Each form must give the parameter service, and that service returns Nothing for the
            ' request name OTHER.
            Assert.Null(CType(F4Registry.ObtainF4Service(tArgs), F4DialogReturnValuesService).RunF4(New Object() {"OTHER", Nothing, Nothing}, Nothing))
        Next
        ' An unregistered key gives no service at all, not a default one.
        Assert.Null(F4Registry.ObtainF4Service("F4:UNKNOWN"))
        ' F4SERVICE counts only on a column element; the same attribute on a row gives Nothing.
        Assert.Null(F4Registry.ObtainF4Service(LoadDoc("<row F4SERVICE=""F4:DP"" />").DocumentElement))
        ' A Nothing argument still gives a single-value service.
        Assert.IsType(Of F4DialogReturnValueService)(F4Registry.ObtainF4Service(Nothing))
    End Sub

    ''' <summary>
    ''' Each picker lists only objects of its own type; for example, F4:PLSE lists PF_COPY_ACTUAL
    ''' and PF_REVALUATE. The choice comes back as it is, except for F4:BITM, which prefixes the
    ''' item type: SALES_TABLE becomes ANALYSIS_ITEM:SALES_TABLE. When AnswerOpen is given Nothing,
    ''' the old value OLD is returned.
    ''' </summary>
    <Theory>
    <InlineData("F4:BTMP", "SALES_OVERVIEW", "SALES_OVERVIEW", "OPEN_ORDERS_LIST,SALES_OVERVIEW")>
    <InlineData("F4:PLSE", "PF_REVALUATE", "PF_REVALUATE", "PF_COPY_ACTUAL,PF_REVALUATE")>
    <InlineData("F4:PLSQ", "PS_MONTHLY_PLAN", "PS_MONTHLY_PLAN", "PS_MONTHLY_PLAN")>
    <InlineData("F4:BITM", "SALES_TABLE", "ANALYSIS_ITEM:SALES_TABLE", "SALES_TABLE")>
    <InlineData("F4:OD:QV", "SALES_BY_QUARTER", "SALES_BY_QUARTER", "SALES_BY_QUARTER")>
    <InlineData("F4:PLSE", Nothing, "OLD", "PF_COPY_ACTUAL,PF_REVALUATE")>
    Public Sub APickerListsTheRepositorysObjectsOfItsTypeAndReturnsTheChoiceOrTheOldValue(ByVal iKey As String, ByVal iChoice As String, ByVal iExpected As String, ByVal iListed As String)
        NewTemplate()
        Dim tListed As New List(Of String)
        ' The answer is set up before RunF4 opens the picker, and tListed receives the object
        ' names the picker showed.
        AnswerOpen(iChoice, tListed)
        Assert.Equal(iExpected, CType(ColumnService(iKey), F4DialogReturnValueService).RunF4("OLD", Nothing))
        Assert.Equal(iListed, String.Join(",", tListed))
    End Sub

    <Fact>
    Public Sub TheQueryPickerReturnsQueryAndCube()
        NewTemplate()
        AnswerOpen("OPEN_ORDERS")
        ' The query picker takes and returns a pair. The old pair Q, C becomes OPEN_ORDERS with
        ' ORDERS_CUBE: only the query is chosen, and the cube comes with it.
        Assert.Equal(New Object() {"OPEN_ORDERS", "ORDERS_CUBE"}, CType(F4Registry.ObtainF4Service("F4:OD:QU"), F4DialogReturnValuesService).RunF4(New Object() {"Q", "C"}, Nothing))
    End Sub

End Class

''' <summary>The property grid's F4 dispatches by the parameter's metadata.</summary>
Public Class ParameterF4Tests

    <Fact>
    Public Sub TheGridsF4ButtonListsTheValuesAndTheChoiceLandsInTheParameter()
        Dim tTemplate As WebTemplate = NewTemplate()
        ' Called only for its Init, so that the grid's F4 button finds the registered services.
        F4Registry()
        ' The item named DD comes from the shared Template.
        Dim tItem As XmlElement = tTemplate.XML.SelectSingleNode("//bi:item[@name='DD']", BINamespaceManager.xmlnsmgr)
        Dim tShown As String = Nothing
        WhenShown(Of WADdlgMaintainMItem)(
            Sub(f)
                Dim tGrid As DataGridView = Find(Of DataGridView)(f, "grdParameters")
                ' The value-help answer is set up inside the item dialog's answer, before the cell
                ' click that opens the value help.
                WhenShown(Of WADdlgValueHelpSelect)(Sub(v)
                                                        v.ctlValueHelp.SelectedIndex = 0
                                                        v.ctlValueHelp.btnOK.PerformClick()
                                                    End Sub)
                ' OnCellContentClick is not public, so it is invoked by reflection. The arguments
                ' are column 3 and row 3, which is the fourth parameter row, whose click starts
                ' the F4.
                GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tGrid, New Object() {New DataGridViewCellEventArgs(3, 3)})
                ' Pending messages are processed before row 3's value cell is read back.
                Application.DoEvents()
                tShown = CStr(tGrid.Rows(3).Cells(1).Value)
                Click(f, "btnOK")
            End Sub)
        ' MaintainItem returns True after OK; entry 0 of the value list, 0CALMONTH, must appear
        ' both in the grid and in the item's CHARACTERISTIC parameter.
        Assert.True(WADdlgMaintainMItem.MaintainItem(tItem, Nothing))
        Assert.Equal("0CALMONTH", tShown)
        Assert.Equal("0CALMONTH", CType(tItem.SelectSingleNode(".//bi:param[@name='CHARACTERISTIC']", BINamespaceManager.xmlnsmgr), XmlElement).GetAttribute("value"))
    End Sub

    ''' <summary>
    ''' Items ends with &lt;/bi:bisp&gt; because it replaces the Template's closing tag. The data
    ''' provider, the two commands and the chart item are therefore appended as the last children of
    ''' the root.
    ''' </summary>
    Private Const Items As String = "<bi:data_provider type=""QUERY_VIEW_DATA_PROVIDER"" name=""DP2""><bi:param name=""INITIAL_STATE"" type=""CHOICE"" value=""QUERY_VIEW""><bi:param name=""QUERY_VIEW"" value="""" /></bi:param><bi:param name=""FILTER"" value="""" /></bi:data_provider>" &
        "<bi:command type=""OPEN_WEB_TEMPLATE""><bi:param name=""TEMPLATE"" value="""" /></bi:command><bi:command type=""EXECUTE_PLANNING_SEQUENCE""><bi:param name=""PLANNING_SEQUENCE"" value="""" /></bi:command>" &
        "<bi:item type=""CHART_ITEM"" name=""C""><bi:param name=""DATA_MAPPING"" /></bi:item></bi:bisp>"

    <Theory>
    <InlineData("QUERY_VIEW", "SALES_BY_QUARTER", "value=""SALES_BY_QUARTER"" text=""Sales by Region, by quarter""")>
    <InlineData("FILTER", "REGION_NORTH", "value=""REGION_NORTH"" text=""Region North""")>
    <InlineData("TEMPLATE", "SALES_OVERVIEW", "value=""SALES_OVERVIEW"" text=""Sales Overview""")>
    <InlineData("PLANNING_SEQUENCE", "PS_MONTHLY_PLAN", "value=""PS_MONTHLY_PLAN"" text=""Monthly Planning Round""")>
    Public Sub AnOpenDialogParameterGetsTheObjectChosen(ByVal iParam As String, ByVal iChoice As String, ByVal iWritten As String)
        ' Each case opens the picker of the parameter's type on a template extended with Items.
        Dim tParam As WADcParameterInstance = Instance(NewTemplate(Template.Replace("</bi:bisp>", Items)), "//bi:param[@name='" & iParam & "']")
        AnswerOpen(iChoice)
        ' QUERY_VIEW with SALES_BY_QUARTER, for example, writes the value together with the text
        ' "Sales by Region, by quarter".
        Assert.NotNull(F4Param(tParam))
        ' Any bi namespace declaration is removed from OuterXml, so the comparison covers only the
        ' element's name and attributes.
        Assert.Equal("<bi:param name=""" & iParam & """ " & iWritten & " />", tParam.Node.OuterXml.Replace(" xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""", ""))
    End Sub

    <Fact>
    Public Sub TheChartMappingIsEditedInTheXMLEditorStartingFromTheSample()
        ' DATA_MAPPING of the chart item in Items has no value, so the XML editor starts from the
        ' parameter's sample.
        Dim tParam As WADcParameterInstance = Instance(NewTemplate(Template.Replace("</bi:bisp>", Items)), "//bi:param[@name='DATA_MAPPING']")
        Dim tStart As String = Nothing
        AnswerXML(Function(t)
                      tStart = t
                      ' The edit fills in the sample's empty characteristic attribute; the asserts
                      ' then show where the editor started and that ValueXML received the edit.
                      Return t.Replace("characteristic=""""", "characteristic=""0REGION""")
                  End Function)
        F4Param(tParam)
        Assert.Equal(tParam.MDParam.SampleXML, tStart)
        Assert.Contains("characteristic=""0REGION""", tParam.ValueXML)
    End Sub

    <Fact>
    Public Sub AFunctionNameIsChosenFromTheScriptsAndACommandParameterEditedInTheCommandSequence()
        ' Script item S holds two functions separated by a newline (&#10;), and B2 has an empty
        ' ONCLICK_FUNCTION to fill.
        Dim tTemplate As WebTemplate = NewTemplate(Template.Replace("</bi:bisp>", "<bi:item type=""SCRIPT_ITEM"" name=""S""><bi:param name=""SCRIPT"" value=""function go() {}&#10;function stop() {}"" /></bi:item><bi:item type=""BUTTON_GROUP_ITEM"" name=""B2""><bi:param name=""ONCLICK_FUNCTION"" value="""" /></bi:item></bi:bisp>"))
        WhenShown(Of WADdlgFunctionName)(Sub(f)
                                             ' Index 1 selects stop, the second function of the
                                             ' script.
                                             Find(Of ComboBox)(f, "ddSelectFunction").SelectedIndex = 1
                                             Click(f, "btnOK")
                                         End Sub)
        Dim tFunction As WADcParameterInstance = Instance(tTemplate, "//bi:param[@name='ONCLICK_FUNCTION']")
        ' For a function name, the first result element is the same instance that was passed in.
        Assert.Same(tFunction, F4Param(tFunction)(0))
        Assert.Equal("stop", tFunction.Node.GetAttribute("value"))
        WhenShown(Of WADdlgCommandSequence)(Sub(f)
                                                ' Deleting the first command and confirming changes
                                                ' the ACTION of item B from the shared Template.
                                                Find(Of ListView)(f, "lsvCommands").Items(0).Selected = True
                                                Click(f, "btnDelete")
                                                Click(f, "btnOK")
                                            End Sub)
        Dim tAction As WADcParameterInstance = Instance(tTemplate, "//bi:item[@name='B']/bi:param[@name='ACTION']")
        ' For a command parameter, the first result element is True, and the command left first in
        ' the ACTION is checked by type.
        Assert.Equal(True, F4Param(tAction)(0))
        Assert.Equal("EXECUTE_PLANNING_FUNCTION", CType(tAction.Node.FirstChild, XmlElement).GetAttribute("type"))
    End Sub

    <Fact>
    Public Sub AScriptIsEditedInTheScriptDialogAndATextInTheTextDialog()
        Dim tTemplate As WebTemplate = NewTemplate(Template.Replace("</bi:bisp>", "<bi:item type=""SCRIPT_ITEM"" name=""S""><bi:param name=""SCRIPT"" value=""function a() {}"" /></bi:item><bi:item type=""BUTTON_GROUP_ITEM"" name=""B2""><bi:param name=""CAPTION"" value="""" /></bi:item></bi:bisp>"))
        WhenShown(Of WADdlgEscaped)(Sub(f)
                                        ' The script dialog's text replaces the SCRIPT value; the
                                        ' result is the instance itself.
                                        Find(Of TextBox)(f, "txtContent").Text = "function b() {}"
                                        Click(f, "btnOK")
                                    End Sub)
        Dim tScript As WADcParameterInstance = Instance(tTemplate, "//bi:param[@name='SCRIPT']")
        Assert.Same(tScript, F4Param(tScript)(0))
        Assert.Equal("function b() {}", tScript.Node.GetAttribute("value"))
        WhenShown(Of WADdlgBIText)(Sub(f)
                                       ' The direct-text option is selected so that the typed text
                                       ' Sales is what lands in CAPTION.
                                       Find(Of RadioButton)(f, "rbnDirectText").Checked = True
                                       Find(Of TextBox)(f, "txtDirect").Text = "Sales"
                                       Click(f, "btnOK")
                                   End Sub)
        Dim tCaption As WADcParameterInstance = Instance(tTemplate, "//bi:param[@name='CAPTION']")
        Assert.Equal(True, F4Param(tCaption)(0))
        Assert.Contains("Sales", tCaption.Node.OuterXml)
    End Sub

    <Fact>
    Public Sub TheBareParameterFormReadsAndWritesItsElement()
        Dim tDoc As XmlDocument = NewTemplate(Template.Replace("</bi:bisp>", Items)).XML
        ' The bare XmlElement is used here instead of a parameter instance, both for the lookup
        ' and inside the request array.
        Dim tParam As XmlElement = tDoc.SelectSingleNode("//bi:param[@name='QUERY_VIEW']", BINamespaceManager.xmlnsmgr)
        AnswerOpen("SALES_BY_QUARTER")
        Dim tResult As Object() = CType(F4Registry.ObtainF4Service(tParam), F4DialogReturnValuesService).RunF4(New Object() {"F4:PARAM", Nothing, tParam}, Nothing)
        ' The result returns the same element, and the chosen value is written onto it directly.
        Assert.Same(tParam, tResult(0))
        Assert.Equal("SALES_BY_QUARTER", tParam.GetAttribute("value"))
    End Sub

End Class

''' <summary>Item properties edited through the item maintenance; the hosted editors and the RTF value help.</summary>
Public Class ItemEditorTests

    <Fact>
    Public Sub AnEscapedItemComesBackEscapedWithTheChange()
        NewTemplate()
        WhenShown(Of WADdlgMaintainMItem)(
            Sub(f)
                ' Row 2 holds ROWS of item T; 50 is changed to 75.
                Find(Of DataGridView)(f, "grdParameters").Rows(2).Cells(1).Value = "75"
                Click(f, "btnOK")
            End Sub)
        ' The service takes the item HTML-encoded and returns it encoded again with the change, so
        ' both sides of the comparison are encoded.
        Dim tOld As String = EscapingServices.HTMLEncode("<bi:item type=""ANALYSIS_ITEM"" name=""T""><bi:param name=""ROWS"" value=""50"" /></bi:item>")
        Assert.Equal(EscapingServices.HTMLEncode("<bi:item type=""ANALYSIS_ITEM"" name=""T""><bi:param name=""ROWS"" value=""75"" /></bi:item>"),
                     CType(ColumnService("F4:BITM:PROP:VALUE"), F4DialogReturnValueService).RunF4(tOld, Nothing))
    End Sub

    <Fact>
    Public Sub ALargeScriptIsKeptOutOfTheGridAndComesBackUnchanged()
        ' The item comes in with its namespace declaration, which only the edited result drops: the old value given back on a failure does not pass.
        NewTemplate()
        ' The script is one character longer than cLargeSize, so it counts as large.
        Dim tScript As String = New String("x"c, WADsLargeData.cLargeSize + 1)
        Dim tShown As String = Nothing
        WhenShown(Of WADdlgMaintainMItem)(
            Sub(f)
                ' The value cell of the script row is read before OK, to see what the grid shows
                ' for it.
                tShown = CStr(Find(Of DataGridView)(f, "grdParameters").Rows(0).Cells(1).Value)
                Click(f, "btnOK")
            End Sub)
        Dim tItem As String = "<bi:item type=""SCRIPT_ITEM"" name=""S""><bi:param name=""SCRIPT"" value=""" & tScript & """ /></bi:item>"
        Assert.Equal(EscapingServices.HTMLEncode(tItem), CType(ColumnService("F4:BITM:PROP:VALUE"), F4DialogReturnValueService).RunF4(EscapingServices.HTMLEncode(tItem.Replace("<bi:item", "<bi:item xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""")), Nothing))
        ' The grid shows an empty string instead of the large script.
        Assert.Equal("", tShown)
    End Sub

    ''' <summary>F4:COMMAND edits the command itself in the command wizard (RunWithDoc), F4:DESC the PROGRAM:KEY of a report text in the text dialog.</summary>
    <Fact>
    Public Sub ACommandIsEditedInTheWizardAndADescriptionInTheTextDialog()
        NewTemplate()
        ' tCommand is the OPEN_URL command inside an ACTION parameter that declares the bi
        ' namespace.
        Dim tCommand As XmlElement = LoadDoc("<bi:param xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" name=""ACTION""><bi:command type=""OPEN_URL""><bi:param name=""URL"" value=""u"" /></bi:command></bi:param>").DocumentElement.FirstChild
        WhenShown(Of WADdlgBICommandWizard)(Sub(w)
                                                ' Setting parameter row 1 to true and pressing Next
                                                ' adds NEW_WINDOW after URL, as the next assert
                                                ' expects.
                                                CommandWizardTests.SetValue(w, "ctlCommandParameter", 1, "true")
                                                w.btnNext.PerformClick()
                                            End Sub)
        ' The result is True plus the same command element, which was edited in place.
        Assert.Equal(New Object() {True, tCommand}, CType(F4Registry.ObtainF4Service("F4:COMMAND"), F4DialogReturnValuesService).RunF4(New Object() {tCommand.OwnerDocument, tCommand}, Nothing))
        Assert.Equal("<bi:param name=""URL"" value=""u"" /><bi:param name=""NEW_WINDOW"" value=""true"" />", tCommand.InnerXml.Replace(" xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""", ""))
        WhenShown(Of WADdlgBIText)(Sub(f)
                                       Find(Of ComboBox)(f, "txtReportKey").Text = "002"
                                       Click(f, "btnOK")
                                   End Sub)
        Using New UserSettings ' OK keeps the report key in the user's settings
            ' Only the key part changes: the value ZSALES_TEXTS:001 becomes ZSALES_TEXTS:002.
            Assert.Equal("ZSALES_TEXTS:002", CType(ColumnService("F4:DESC"), F4DialogReturnValueService).RunF4("ZSALES_TEXTS:001", Nothing))
        End Using
    End Sub

    ''' <summary>F4:COMMAND cancelled after a parameter was edited and another type picked: the command stays in its place as it was.</summary>
    <Fact>
    Public Sub ACommandCancelledInTheWizardStaysAsItWas()
        NewTemplate()
        ' The ACTION holds two commands, so the test can check that the first stays in its
        ' position.
        Dim tParam As XmlElement = LoadDoc("<bi:param xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" name=""ACTION""><bi:command type=""OPEN_URL""><bi:param name=""URL"" value=""u"" /></bi:command><bi:command type=""SET_ITEM_VISIBILITY"" /></bi:param>").DocumentElement
        Dim tBefore As String = tParam.OuterXml
        WhenShown(Of WADdlgBICommandWizard)(Sub(w)
                                                ' A parameter is edited, the wizard goes back and a
                                                ' different type is picked, and only then is Cancel
                                                ' pressed; none of it may reach the document.
                                                CommandWizardTests.SetValue(w, "ctlCommandParameter", 1, "true")
                                                Click(w, "btnBack")
                                                CommandWizardTests.PickCommand(w, "SET_ITEM_VISIBILITY")
                                                Click(w, "btnCancel")
                                            End Sub)
        ' Cancel returns Nothing.
        Assert.Null(CType(F4Registry.ObtainF4Service("F4:COMMAND"), F4DialogReturnValuesService).RunF4(New Object() {tParam.OwnerDocument, tParam.FirstChild}, Nothing))
        ' The whole parameter's XML must match its state before the wizard opened.
        Assert.Equal(tBefore, tParam.OuterXml)
    End Sub

    ''' <summary>F4:COMMAND with another type picked and OK: the new command stands in the old one's place.</summary>
    <Fact>
    Public Sub ACommandOfAnotherTypeTakesTheOldOnesPlace()
        NewTemplate()
        Dim tParam As XmlElement = LoadDoc("<bi:param xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" name=""ACTION""><bi:command type=""OPEN_URL""><bi:param name=""URL"" value=""u"" /></bi:command><bi:command type=""SET_ITEM_VISIBILITY"" /></bi:param>").DocumentElement
        WhenShown(Of WADdlgBICommandWizard)(Sub(w)
                                                Click(w, "btnBack")
                                                ' Picking OPEN_WEB_TEMPLATE and confirming replaces
                                                ' the first command.
                                                CommandWizardTests.PickCommand(w, "OPEN_WEB_TEMPLATE")
                                                Click(w, "btnNext")
                                            End Sub)
        Dim tResult As Object() = CType(F4Registry.ObtainF4Service("F4:COMMAND"), F4DialogReturnValuesService).RunF4(New Object() {tParam.OwnerDocument, tParam.FirstChild}, Nothing)
        ' The second result element is the new command, which now sits where the old one was.
        Assert.Same(tParam.FirstChild, tResult(1))
        ' The order of the children shows the replacement in the first position, with
        ' SET_ITEM_VISIBILITY untouched after it.
        Assert.Equal("OPEN_WEB_TEMPLATE SET_ITEM_VISIBILITY", String.Join(" ", tParam.ChildNodes.Cast(Of XmlElement).Select(Function(c) c.GetAttribute("type"))))
    End Sub

    <Fact>
    Public Sub TheXMLAttributeIsEditedOrEmptyOnCancel()
        NewTemplate()
        AnswerXML(Function(t) t.Replace("a", "b"))
        ' The edit turns a into b, so <a/> comes back as <b/>.
        Assert.Equal("<b/>", CType(F4Registry.ObtainF4Service("F4XMLEDITATTRIBUTE"), F4DialogReturnValueService).RunF4("<a/>", Nothing))
        AnswerXML(Nothing)
        ' Cancel gives an empty string, not the old value.
        Assert.Equal("", CType(F4Registry.ObtainF4Service("F4XMLEDITATTRIBUTE"), F4DialogReturnValueService).RunF4("<a/>", Nothing))
    End Sub

    <Theory>
    <InlineData("CHART_ITEM")>
    <InlineData("REPORT_ITEM")>
    Public Sub TheHostedEditorChangesTheItemInPlace(ByVal iType As String)
        ' Both item types carry a DATA_PROVIDER_REF of DP and count as custom-dialog items.
        Dim tItem As XmlElement = NewTemplate(Template.Replace("</bi:bisp>", "<bi:item type=""" & iType & """ name=""C""><bi:param name=""DATA_PROVIDER_REF"" value=""DP"" /></bi:item></bi:bisp>")).XML.SelectSingleNode("//bi:item[@name='C']", BINamespaceManager.xmlnsmgr)
        Assert.True(WADsF4GUIServices.isCustomDialogItem(tItem))
        AnswerXML(Function(t) t.Replace("value=""DP""", "value=""DP2"""))
        ' OK with the edit returns True and changes the item element itself from DP to DP2.
        Assert.True(WADsF4GUIServices.CallCustomItemDialog(tItem, Nothing))
        Assert.Equal("DP2", CType(tItem.FirstChild, XmlElement).GetAttribute("value"))
        AnswerXML(Nothing)
        ' Cancel returns False.
        Assert.False(WADsF4GUIServices.CallCustomItemDialog(tItem, Nothing))
    End Sub

    <Theory>
    <InlineData("biwad://OD:PLSQ", "PS_MONTHLY_PLAN", "OK PS_MONTHLY_PLAN,Monthly Planning Round")>
    <InlineData("biwad://OpenDialogDPInfoProvider", "SALES_CUBE", "OK SALES_CUBE,Sales")>
    <InlineData("biwad://OD:QU", Nothing, "Cancel ")>
    <InlineData("biwad://OD:XX", Nothing, "Cancel ")>
    <InlineData("http://other", Nothing, "Cancel ")>
    Public Sub TheRTFEditorsURNsOpenThePickerOfTheirType(ByVal iURN As String, ByVal iChoice As String, ByVal iExpected As String)
        Connect()
        WADsRTFF4Services.starter = True
        If iURN.StartsWith("biwad://OD:Q") OrElse iChoice IsNot Nothing Then AnswerOpen(iChoice)
        Dim tArgs As WADISDropDown.ProvideExtendedValueHelpEventArgs = WADRTFISEditor.RequestExtendedValueHelp(Nothing, iURN)
        ' ResultValues may be Nothing; it is replaced by an empty array so that the join yields
        ' "Cancel " with an empty tail.
        Assert.Equal(iExpected, tArgs.Result.ToString & " " & String.Join(",", If(tArgs.ResultValues, New String() {})))
    End Sub

End Class
