Imports com.sap.bi.et.wad.wiz

''' <summary>The parameters of a web item maintained in the property grid.</summary>
Public Class MaintainItemTests

    ''' <summary>The grid's rows (name, value, default) after iEdit, then OK; the dialog's result.</summary>
    Private Shared Function Maintain(ByRef ioItem As XmlElement, ByVal iEdit As Action(Of DataGridView), ByVal oRows As List(Of String)) As Boolean
        WhenShown(Of WADdlgMaintainMItem)(
            Sub(f)
                Dim tGrid As DataGridView = Find(Of DataGridView)(f, "grdParameters")
                For Each tRow As DataGridViewRow In tGrid.Rows
                    ' Each row is recorded as name=value/default before iEdit runs, so oRows shows
                    ' the grid as it opened.
                    oRows.Add(CStr(tRow.Cells(0).Value) & "=" & CStr(tRow.Cells(1).Value) & "/" & CStr(tRow.Cells(2).Value))
                Next
                iEdit(tGrid)
                Click(f, "btnOK")
            End Sub)
        ' ioItem is passed on ByRef, so the dialog can hand back the element it edited.
        Return WADdlgMaintainMItem.MaintainItem(ioItem, Nothing)
    End Function

    <Fact>
    Public Sub AValueChangedInTheGridIsMergedIntoTheCallersItem()
        ' Item T sits inside a bisp root, so it has a parent node; only ROWS is set, to 50.
        Dim tItem As XmlElement = LoadDoc("<bi:bisp xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""><bi:item type=""ANALYSIS_ITEM"" name=""T""><bi:param name=""ROWS"" value=""50"" /></bi:item></bi:bisp>").DocumentElement.FirstChild
        Dim tNode As XmlElement = tItem
        Dim tRows As New List(Of String)
        ' Row 1 is VISIBLE, and it is set to false.
        Assert.True(Maintain(tNode, Sub(g) g.Rows(1).Cells(1).Value = "false", tRows))
        ' DATA_PROVIDER_REF has no value and no default; ROWS shows 50 with its default of 20.
        Assert.Equal(New String() {"DATA_PROVIDER_REF=/", "VISIBLE=true/true", "ROWS=50/20"}, tRows.ToArray)
        ' The same element comes back, because the changes are merged into it rather than into a
        ' copy.
        Assert.Same(tItem, tNode)
        ' VISIBLE is written after ROWS because false differs from its default; DATA_PROVIDER_REF,
        ' left empty, adds nothing.
        Assert.Equal("<bi:item type=""ANALYSIS_ITEM"" name=""T"" xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""><bi:param name=""ROWS"" value=""50"" /><bi:param name=""VISIBLE"" value=""false"" /></bi:item>", tItem.OuterXml)
    End Sub

    ''' <summary>Run without a parent node: the item alone is edited.</summary>
    <Fact>
    Public Sub RunWithoutAParentNodeEditsTheItem()
        ' This item has no parent and no parameters.
        Dim tItem As XmlElement = LoadDoc("<bi:item xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" type=""ANALYSIS_ITEM"" name=""T"" />").DocumentElement
        WhenShown(Of WADdlgMaintainMItem)(
            Sub(f)
                Find(Of DataGridView)(f, "grdParameters").Rows(2).Cells(1).Value = "30"
                Click(f, "btnOK")
            End Sub)
        ' Run is called with Nothing as the parent node.
        Assert.True(WADdlgMaintainMItem.Run(tItem.OwnerDocument, tItem, Nothing, Nothing))
        ' Setting ROWS, row 2, to 30 creates its element on the item.
        Assert.Equal("<bi:item xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" type=""ANALYSIS_ITEM"" name=""T""><bi:param name=""ROWS"" value=""30"" /></bi:item>", tItem.OuterXml)
    End Sub

    ''' <summary>The parameter model beneath the grid: a list's values nested below it; another option of a choice drops the old one's parameters, a value below the new one creates its elements.</summary>
    <Fact>
    Public Sub ChoosingAnOptionDropsTheOtherAndANestedValueCreatesItsElements()
        ' DATA_BINDING_TYPE is a CHOICE set to FIXED_VALUES, whose LIST holds two VALUE entries.
        Dim tItem As XmlElement = LoadDoc("<bi:item xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" type=""DROPDOWN_ITEM"" name=""D"">" &
            "<bi:param name=""DATA_BINDING_TYPE"" type=""CHOICE"" value=""FIXED_VALUES""><bi:param name=""FIXED_VALUES"" type=""LIST"">" &
            "<bi:param name=""VALUE"" value=""A"" /><bi:param name=""VALUE"" value=""B"" /></bi:param></bi:param></bi:item>").DocumentElement
        Dim tRows As New List(Of String)
        Assert.True(Maintain(tItem, Sub(g)
                                        g.Rows(0).Cells(1).Value = "CHARACTERISTIC_SELECTION"
                                        ' Pending messages are processed after the option changes,
                                        ' before row 3 is set, so that the grid reflects the new
                                        ' option.
                                        Application.DoEvents()
                                        g.Rows(3).Cells(1).Value = "0MATERIAL"
                                    End Sub, tRows))
        ' Nesting shows as four spaces per level; these rows are the grid as it opened, before the
        ' option changed.
        Assert.Equal(New String() {"DATA_BINDING_TYPE=FIXED_VALUES/CHARACTERISTIC_SELECTION", "    FIXED_VALUES=/", "        VALUE=A/", "        VALUE=B/", "VISIBLE=true/true"}, tRows.ToArray)
        ' FIXED_VALUES and its list are dropped, and a COMPOSITE CHARACTERISTIC_SELECTION is
        ' created holding CHARACTERISTIC=0MATERIAL.
        Assert.Equal("<bi:item xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" type=""DROPDOWN_ITEM"" name=""D""><bi:param name=""DATA_BINDING_TYPE"" type=""CHOICE"" value=""CHARACTERISTIC_SELECTION"">" &
                     "<bi:param name=""CHARACTERISTIC_SELECTION"" type=""COMPOSITE""><bi:param name=""CHARACTERISTIC"" value=""0MATERIAL"" /></bi:param></bi:param></bi:item>", tItem.OuterXml)
    End Sub

End Class
