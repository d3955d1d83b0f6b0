Imports com.sap.bi.et.selector.api
Imports com.sap.bi.et.selector.BExSelectorDialog
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.WADServices
Imports com.sap.bi.et.wad.wiz

''' <summary>The member selector on a dropdown's INITIAL_VALUE, as the property grid's F4 calls it.</summary>
Public Class SelectorTests

    ''' <summary>
    ''' Each test starts connected to the shipped repository.
    ''' </summary>
    Public Sub New()
        Connect()
    End Sub

    ' A dropdown named iName on iDP's iChar; "" leaves that parameter out.
    Private Shared Function Dropdown(ByVal iName As String, ByVal iDP As String, ByVal iChar As String) As String
        ' Nests CHARACTERISTIC_SELECTION inside the DATA_BINDING_TYPE choice. INITIAL_VALUE is
        ' always 02.2024, the value the selector should preselect.
        Return "<bi:item type=""DROPDOWN_ITEM"" name=""" & iName & """><bi:param name=""DATA_BINDING_TYPE"" type=""CHOICE"" value=""CHARACTERISTIC_SELECTION"">" &
            "<bi:param name=""CHARACTERISTIC_SELECTION"" type=""COMPOSITE"">" &
            If(iDP = "", "", "<bi:param name=""DATA_PROVIDER_REF"" value=""" & iDP & """ />") &
            If(iChar = "", "", "<bi:param name=""CHARACTERISTIC"" value=""" & iChar & """ />") &
            "<bi:param name=""INITIAL_VALUE"" value=""02.2024"" /></bi:param></bi:param></bi:item>"
    End Function

    ''' <summary>
    ''' DP_Q starts from the query SALES_BY_REGION and DP_V from the query view SALES_BY_QUARTER.
    ''' The five dropdowns cover a query, a view, a structure, a missing provider and a missing
    ''' characteristic.
    ''' </summary>
    Private Shared ReadOnly Template As String =
        "<bi:bisp xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"">" &
        "<bi:data_provider type=""QUERY_VIEW_DATA_PROVIDER"" name=""DP_Q""><bi:param name=""INITIAL_STATE"" type=""CHOICE"" value=""QUERY""><bi:param name=""QUERY"" value=""SALES_BY_REGION"" /></bi:param></bi:data_provider>" &
        "<bi:data_provider type=""QUERY_VIEW_DATA_PROVIDER"" name=""DP_V""><bi:param name=""INITIAL_STATE"" type=""CHOICE"" value=""QUERY_VIEW""><bi:param name=""QUERY_VIEW"" value=""SALES_BY_QUARTER"" /></bi:param></bi:data_provider>" &
        Dropdown("MONTH", "DP_Q", "0CALMONTH") & Dropdown("STORE", "DP_V", "ZSTORE") & Dropdown("KPI", "DP_Q", "SALES_KPIS") &
        Dropdown("NODP", "", "0CALMONTH") & Dropdown("NOIO", "DP_Q", "") & "</bi:bisp>"

    ''' <summary>The INITIAL_VALUE of the item in the sample template, made the current template.</summary>
    Private Shared Function Param(ByVal iItem As String) As WADcParameterInstance
        Dim tTemplate As WebTemplate = WebTemplateFactory.DefInstance.CreateNewTemplate(False, "", "")
        ' Each call builds a new current template, so a value changed by one selector run does not
        ' carry over to the next.
        tTemplate.SetXMLFromStringDirect(Template)
        Dim tItem As XmlElement = tTemplate.XML.SelectSingleNode("//bi:item[@name='" & iItem & "']", BINamespaceManager.xmlnsmgr)
        ' The parameter set is built for the whole item, and the instance is then taken for its
        ' INITIAL_VALUE child.
        Return WADcParameterSet.getParameterSet(tItem, Nothing, tTemplate).getParameterInstanceOfChildNode(tItem.SelectSingleNode(".//bi:param[@name='INITIAL_VALUE']", BINamespaceManager.xmlnsmgr))
    End Function

    ''' <summary>The grid's F4 on the item's INITIAL_VALUE (a selector trigger), the selector answered by iAct; its value afterwards.</summary>
    Private Shared Function RunSelector(ByVal iItem As String, ByVal iAct As Action(Of SelUIDialog)) As String
        Dim tParam As WADcParameterInstance = Param(iItem)
        ' The action's type, Action(Of SelUIDialog), selects which dialog it answers; it must be
        ' registered before F4 opens the selector.
        WhenShown(iAct)
        F4Param(tParam)
        ' Read after F4 returns, so it holds whatever the selector wrote, or the old value.
        Return tParam.Value
    End Function

    Private Shared Sub Pick(ByVal iDialog As SelUIDialog, ByVal iIndex As Integer, ByVal iButton As String)
        Dim tList As ListView = Find(Of ListView)(iDialog, "lsvMembers")
        ' The current value arrives preselected, so the selection is cleared first. An index of -1
        ' then leaves no row selected.
        tList.SelectedItems.Clear()
        If iIndex >= 0 Then tList.Items(iIndex).Selected = True
        Click(iDialog, iButton)
    End Sub

    <Fact>
    Public Sub ThePickedMemberOfTheQuerysCharacteristicBecomesTheValueAndCancelKeepsIt()
        Dim tKeys As String() = Nothing, tSelected As String = Nothing
        ' Row 2 of the members list is 03.2024.
        Assert.Equal("03.2024", RunSelector("MONTH", Sub(f)
                                                         Dim tList As ListView = Find(Of ListView)(f, "lsvMembers")
                                                         tKeys = tList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray
                                                         tSelected = tList.SelectedItems(0).Text
                                                         Pick(f, 2, "btnOK")
                                                     End Sub))
        Assert.Equal(New String() {"01.2024", "02.2024", "03.2024"}, tKeys)
        Assert.Equal("02.2024", tSelected)
        ' Param builds a new template, so the value is 02.2024 again. Cancel keeps it even though
        ' row 0 was selected.
        Assert.Equal("02.2024", RunSelector("MONTH", Sub(f) Pick(f, 0, "btnCancel")))
    End Sub

    <Theory>
    <InlineData("MONTH", "SALES_BY_REGION", "SALES_BY_REGION")>
    <InlineData("STORE", "SALES_BY_QUARTER", Nothing)>
    Public Sub TheContextNamesTheQueryOrTheViewAndHoldsTheCurrentValue(ByVal iItem As String, ByVal iProvider As String, ByVal iQuery As String)
        Dim tQuery As String = Nothing
        ' tQuery comes back with the query's name for a query-based provider and Nothing for a
        ' view-based one. InfoProviderName holds the query or the view.
        Dim tContext As SelContext = WADSelectorHost.MapParameterTreeToSelectorContext(Param(iItem), tQuery)
        Assert.Equal(iProvider, tContext.InfoProviderName)
        Assert.Equal(iQuery, tQuery)
        ' The dropdown takes one value, and its current INITIAL_VALUE is handed to the selector as
        ' the low value of the first selection.
        Assert.Equal(SELTMultiplicity.SELT_MULT_ONE, tContext.SelectionObject.ValueMultiplicity)
        Assert.Equal("02.2024", tContext.Selections.Item(0).ValueLowInt)
    End Sub

    <Fact>
    Public Sub AStructureAsksForTheDynamicCallWithoutTheDialog()
        Dim tQuery As String = Nothing, tStructure As Boolean = False
        Dim tContext As SelContext = WADSelectorHost.MapParameterTreeToSelectorContext(Param("KPI"), tQuery)
        ' For the structure SALES_KPIS no dialog opens: the call returns Nothing and sets
        ' tStructure to True.
        Assert.Null(WADSelectorHost.CallSelectorForContext(tContext, tStructure, tQuery))
        Assert.True(tStructure)
    End Sub

    <Theory>
    <InlineData("NODP", "A40")>
    <InlineData("NOIO", "A41")>
    Public Sub WithoutDataProviderOrInfoObjectAWarningAndNoContext(ByVal iItem As String, ByVal iWarning As String)
        Dim tCaption As String = Nothing
        ' The warning appears as a form whose caption is the warning code. The action closes it so
        ' that the call can return.
        WhenShown(Of Form)(Sub(f)
                               tCaption = f.Text
                               f.Close()
                           End Sub)
        ' Nothing is passed for the query output, since no context is expected.
        Assert.Null(WADSelectorHost.MapParameterTreeToSelectorContext(Param(iItem), Nothing))
        Assert.Equal(iWarning, tCaption)
    End Sub

    <Theory>
    <InlineData(2, "SOUTH/S01")>
    <InlineData(-1, "")>
    Public Sub ACustomCharacteristicGivesItsInternalKeyAndNoRowAnEmptyValue(ByVal iIndex As Integer, ByVal iValue As String)
        ' For the STORE characteristic, row 2 gives the compound internal key SOUTH/S01. No
        ' selected row gives an empty value.
        Assert.Equal(iValue, RunSelector("STORE", Sub(f) Pick(f, iIndex, "btnOK")))
    End Sub

End Class
