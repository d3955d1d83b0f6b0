Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.WADServices
Imports com.sap.bi.et.wad.wiz

''' <summary>The template, parameters and repository answers the value-help tests share.</summary>
Friend Module ValueHelpFixture

    ''' <summary>
    ''' The template has a data provider DP on query SALES_BY_REGION and a dropdown bound to
    ''' characteristic 0REGION of DP. It also has a button group with two commands: one filters DP
    ''' on 0REGION = NORTH, and one is a planning-function command whose value is empty.
    ''' </summary>
    Public Const Template As String =
        "<bi:bisp xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"">" &
        "<bi:data_provider type=""QUERY_VIEW_DATA_PROVIDER"" name=""DP""><bi:param name=""INITIAL_STATE"" type=""CHOICE"" value=""QUERY""><bi:param name=""QUERY"" value=""SALES_BY_REGION"" /></bi:param></bi:data_provider>" &
        "<bi:item type=""DROPDOWN_ITEM"" name=""DD""><bi:param name=""DATA_BINDING_TYPE"" type=""CHOICE"" value=""CHARACTERISTIC_SELECTION""><bi:param name=""CHARACTERISTIC_SELECTION"" type=""COMPOSITE""><bi:param name=""DATA_PROVIDER_REF"" value=""DP"" /><bi:param name=""CHARACTERISTIC"" value=""0REGION"" /></bi:param></bi:param></bi:item>" &
        "<bi:item type=""BUTTON_GROUP_ITEM"" name=""B""><bi:param name=""ACTION"">" &
        "<bi:command type=""FILTER_DATA_PROVIDER""><bi:param name=""TARGET_DATA_PROVIDER_REF"" value=""DP"" /><bi:param name=""CHARACTERISTIC"" value=""0REGION"" /><bi:param name=""VALUE"" value=""NORTH"" /></bi:command>" &
        "<bi:command type=""EXECUTE_PLANNING_FUNCTION""><bi:param name=""PLANNING_FUNCTION"" value="""" /></bi:command>" &
        "</bi:param></bi:item></bi:bisp>"

    ''' <summary>A template of the factory (the current one) with the document.</summary>
    Public Function NewTemplate(Optional ByVal iXml As String = Template) As WebTemplate
        ' Connect runs before the factory is used, so every template the tests build is made while
        ' connected.
        Connect()
        Dim tTemplate As WebTemplate = WebTemplateFactory.DefInstance.CreateNewTemplate(False, "", "")
        ' The new template's XML is replaced by the given document.
        tTemplate.SetXMLFromStringDirect(iXml)
        Return tTemplate
    End Function

    ''' <summary>The parameter instance of the bi:param the XPath finds.</summary>
    Public Function Instance(ByVal iTemplate As WebTemplate, ByVal iXPath As String) As WADcParameterInstance
        ' The XPath is resolved with the bi namespace manager, so expressions must use the bi
        ' prefix.
        Dim tParam As XmlElement = iTemplate.XML.SelectSingleNode(iXPath, BINamespaceManager.xmlnsmgr)
        Dim tContext As XmlElement = WADsBIXDoc.GetBIContextElement(tParam, False)
        ' A parameter set is built from the parameter's BI context element and the element before
        ' that context; the instance returned is the one for this bi:param node.
        Return WADcParameterSet.getParameterSet(tContext, WADPreviousNodeServices.getBIPreviousElement(tContext), iTemplate).getParameterInstanceOfChildNode(tParam)
    End Function

    ''' <summary>Answers the value-help list: oRows gets the rows it lists (KEY=VALUE), then iAct answers it.</summary>
    Public Sub AnswerValueHelp(ByVal iAct As Action(Of WADdlgValueHelpSelect), ByVal oRows As List(Of String))
        WhenShown(Of WADdlgValueHelpSelect)(
            Sub(f)
                ' The rows are read from the grid's DataView before iAct runs, since iAct may
                ' close the dialog; each row is recorded as KEY=VALUE.
                For Each tRow As DataRowView In CType(Find(Of DataGrid)(f, "dtgValues").DataSource, DataView)
                    oRows.Add(tRow("KEY") & "=" & tRow("VALUE"))
                Next
                iAct(f)
            End Sub)
    End Sub

End Module

''' <summary>The value-help list of a parameter, from the server's values for it in its template.</summary>
Public Class ValueHelpTests

    ''' <summary>
    ''' The filter command's CHARACTERISTIC is also under a bi:item/bi:param, but SelectSingleNode
    ''' returns the first match in document order, which is the dropdown's.
    ''' </summary>
    Private Const DropDownCharacteristic As String = "//bi:item/bi:param//bi:param[@name='CHARACTERISTIC']"
    ''' <summary>
    ''' Only the filter command has a VALUE parameter, so this selects the NORTH filter value.
    ''' </summary>
    Private Const FilterValue As String = "//bi:command/bi:param[@name='VALUE']"

    ''' <summary>Runs PickValueHelp on the parameter; iAct answers the dialog after oRows has read the rows listed.</summary>
    Private Function Pick(ByVal iParam As WADcParameterInstance, ByVal iAct As Action(Of WADdlgValueHelpSelect), ByRef oRows As String()) As Boolean
        Dim tRows As New List(Of String)
        AnswerValueHelp(iAct, tRows)
        Dim tResult As Boolean = WADdlgValueHelpSelect.PickValueHelp(iParam)
        ' The list is filled by the handler while PickValueHelp runs, so it is copied to oRows
        ' only after that call returns.
        oRows = tRows.ToArray
        Return tResult
    End Function

    <Fact>
    Public Sub TheServersValuesAreListedTheCurrentOnePreselectedAndTheChosenOneWritten()
        Dim tParam As WADcParameterInstance = Instance(NewTemplate(), DropDownCharacteristic)
        ' The index stays -1 unless value-help mode is on when the dialog opens, so the later
        ' check also fails if that mode was not preselected.
        Dim tPreselected As Integer = -1
        Dim tRows As String() = Nothing
        Assert.True(Pick(tParam, Sub(f)
                                     ' Index 2 is 0REGION, the third listed row and the
                                     ' parameter's current value.
                                     If f.rdbtnValuehelp.Checked Then tPreselected = f.ctlValueHelp.SelectedIndex
                                     ' Row 0 is 0CALMONTH: its key goes to the value attribute and
                                     ' its description to text.
                                     f.ctlValueHelp.SelectedIndex = 0
                                     f.ctlValueHelp.btnOK.PerformClick()
                                 End Sub, tRows))
        ' The rows come in the server's order, not sorted, so the current value is last.
        Assert.Equal(New String() {"0CALMONTH=Calendar Month", "ZSTORE=Store", "0REGION=Region"}, tRows)
        Assert.Equal(2, tPreselected)
        Assert.Equal("0CALMONTH", tParam.Node.GetAttribute("value"))
        Assert.Equal("Calendar Month", tParam.Node.GetAttribute("text"))
    End Sub

    ''' <summary>
    ''' The dropdown characteristic gets %NM% with "Mandatory Entry", and the filter value gets %NV%
    ''' with "No Value".
    ''' </summary>
    <Theory>
    <InlineData(DropDownCharacteristic, "%NM%", "Mandatory Entry")>
    <InlineData(FilterValue, "%NV%", "No Value")>
    Public Sub DefaultWritesTheMarkerOfAMandatoryOrOptionalParameter(ByVal iXPath As String, ByVal iMarker As String, ByVal iText As String)
        Dim tParam As WADcParameterInstance = Instance(NewTemplate(), iXPath)
        Dim tRows As String() = Nothing
        Assert.True(Pick(tParam, Sub(f)
                                     f.rdbtnDefault.Checked = True
                                     f.ctlValueHelp.btnOK.PerformClick()
                                 End Sub, tRows))
        Assert.Equal(iMarker, tParam.Node.GetAttribute("value"))
        Assert.Equal(iText, tParam.Node.GetAttribute("text"))
    End Sub

    <Fact>
    Public Sub TheMembersOfTheCharacteristicBesideAreListedAndATypedValueWritten()
        Dim tParam As WADcParameterInstance = Instance(NewTemplate(), FilterValue)
        Dim tRows As String() = Nothing
        Assert.True(Pick(tParam, Sub(f)
                                     f.txtCustomValue.Text = "CENTRAL"
                                     f.ctlValueHelp.btnOK.PerformClick()
                                 End Sub, tRows))
        ' The members listed are those of 0REGION, the characteristic in the same command, read
        ' through data provider DP.
        Assert.Equal(New String() {"NORTH=North", "SOUTH=South", "EAST=East", "WEST=West"}, tRows)
        ' A typed value is written even though it is not among the listed members.
        Assert.Equal("CENTRAL", tParam.Node.GetAttribute("value"))
    End Sub

    <Fact>
    Public Sub WithoutValuesTheUnavailablePanelShowsTheServersMessage()
        ' The filter is pointed at a data provider NONE that is not in the template, so no values
        ' can be read for VALUE.
        Dim tParam As WADcParameterInstance = Instance(NewTemplate(Template.Replace("""TARGET_DATA_PROVIDER_REF"" value=""DP""", """TARGET_DATA_PROVIDER_REF"" value=""NONE""")), FilterValue)
        Dim tMessages As New List(Of String)
        Dim tPanel As Boolean, tListed As Boolean = True
        ' Pick returns False because the dialog is cancelled; oRows is not used in this test.
        Assert.False(Pick(tParam, Sub(f)
                                      tPanel = f.ctlResUnavail.Visible
                                      tListed = f.rdbtnValuehelp.Enabled
                                      For Each tItem As ListViewItem In Find(Of ListView)(f.ctlResUnavail, "lsvMsg").Items
                                          ' The second column of each row in the message list
                                          ' holds the message text.
                                          tMessages.Add(tItem.SubItems(1).Text)
                                      Next
                                      f.ctlResUnavail.btnCancel.PerformClick()
                                  End Sub, Nothing))
        Assert.True(tPanel)
        Assert.False(tListed)
        Assert.Equal(New String() {"The data provider 'NONE' of FILTER_DATA_PROVIDER reads no query of the repository"}, tMessages)
        ' Cancelling leaves the parameter's value as it was, NORTH.
        Assert.Equal("NORTH", tParam.Node.GetAttribute("value"))
    End Sub

End Class
