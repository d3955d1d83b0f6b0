Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.wiz

''' <summary>Job 1: the parameters of a web item maintained in the property grid.</summary>
Public Class MaintainItemTests

    <Fact>
    Public Sub AValueChangedInTheGridIsMergedIntoTheCallersItem()
        Dim tDoc As XmlDocument = LoadDoc("<bi:bisp xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""><bi:item type=""ANALYSIS_ITEM"" name=""T""><bi:param name=""ROWS"" value=""50"" /></bi:item></bi:bisp>")
        Dim tItem As XmlElement = CType(tDoc.DocumentElement.FirstChild, XmlElement)
        Dim tNode As XmlElement = tItem
        Dim tRows As New List(Of String)
        WhenShown(Of WADdlgMaintainMItem)(
            Sub(f)
                Dim tGrid As DataGridView = Find(Of DataGridView)(f, "grdParameters")
                For Each tRow As DataGridViewRow In tGrid.Rows
                    tRows.Add(CStr(tRow.Cells(0).Value) & "=" & CStr(tRow.Cells(1).Value) & "/" & CStr(tRow.Cells(2).Value))
                Next
                tGrid.Rows(1).Cells(1).Value = "false"
                Click(f, "btnOK")
            End Sub)
        Assert.True(WADdlgMaintainMItem.MaintainItem(tNode, Nothing))
        Assert.Equal(New String() {"DATA_PROVIDER_REF=/", "VISIBLE=true/true", "ROWS=50/20"}, tRows.ToArray)
        Assert.Same(tItem, tNode)
        Assert.Equal("<bi:item type=""ANALYSIS_ITEM"" name=""T"" xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""><bi:param name=""ROWS"" value=""50"" /><bi:param name=""VISIBLE"" value=""false"" /></bi:item>", tItem.OuterXml)
    End Sub

End Class
