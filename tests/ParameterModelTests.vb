Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.WADServices

''' <summary>The parameter model that the grid of every job shows and writes through.</summary>
Public Class ParameterModelTests

    Private Const Item As String =
        "<bi:item xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" type=""DROPDOWN_ITEM"" name=""D"">" &
        "<bi:param name=""DATA_BINDING_TYPE"" type=""CHOICE"" value=""FIXED_VALUES""><bi:param name=""FIXED_VALUES"" type=""LIST"">" &
        "<bi:param name=""VALUE"" value=""A"" /><bi:param name=""VALUE"" value=""B"" /></bi:param></bi:param></bi:item>"

    Private Shared Function Root(ByVal iItem As XmlElement) As WADcParameterInstance
        Return WADcParameterSet.getParameterSet(iItem, WADsMDItemMetaDataParameter.GetMDItemDefaultTree("DROPDOWN_ITEM"), Nothing).getParameterInstanceOfChildNode(iItem)
    End Function

    Private Shared Function Child(ByVal iParent As WADcParameterInstance, ByVal iIndex As Integer) As WADcParameterInstance
        Return CType(iParent.Children(iIndex), WADcParameterInstance)
    End Function

    <Fact>
    Public Sub InstancesHoldTheValuesOfTheItemAndTheDefaultsElsewhere()
        Dim tItem As XmlElement = LoadDoc(Item).DocumentElement
        Dim tRoot As WADcParameterInstance = Root(tItem)
        Dim tBinding As WADcParameterInstance = Child(tRoot, 0), tVisible As WADcParameterInstance = Child(tRoot, 1)
        Assert.Equal("FIXED_VALUES", tBinding.Value)
        Assert.False(tVisible.hasValue)
        Assert.Equal("true", tVisible.Value)
        Dim tSecond As WADcParameterInstance = Child(Child(tBinding, 0), 1)
        Assert.Equal("B", tSecond.Value)
        Assert.Equal("DATA_BINDING_TYPE/FIXED_VALUES/VALUE", tSecond.getCompactParamXPathBelowContext())
        Assert.Same(tSecond.Node, tItem.SelectSingleNode(tSecond.getParamXPathBelowContext(), BINamespaceManager.xmlnsmgr))
        Assert.Equal("DROPDOWN_ITEM/DATA_BINDING_TYPE/FIXED_VALUES/VALUE (STRING)", WADcMDParam.getMDParam(tSecond.Node).DEBUGSTRING)
    End Sub

    <Fact>
    Public Sub ChoosingAnOptionDropsTheOtherAndANestedValueCreatesItsElements()
        Dim tItem As XmlElement = LoadDoc(Item).DocumentElement
        Child(Root(tItem), 0).setValue("CHARACTERISTIC_SELECTION", "")
        Dim tChar As WADcParameterInstance = Child(Child(Child(Root(tItem), 0), 0), 1)
        Assert.Null(tChar.Node)
        tChar.setValue("0MATERIAL", "Material")
        Assert.Equal("<bi:param name=""DATA_BINDING_TYPE"" type=""CHOICE"" value=""CHARACTERISTIC_SELECTION"" xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"">" &
                     "<bi:param name=""CHARACTERISTIC_SELECTION"" type=""COMPOSITE""><bi:param name=""CHARACTERISTIC"" value=""0MATERIAL"" text=""Material"" /></bi:param></bi:param>",
                     tItem.FirstChild.OuterXml)
    End Sub

End Class
