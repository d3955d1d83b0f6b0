Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.wiz

''' <summary>The tree of defaults behind a command, an item and a command's parameter set.</summary>
Public Class DefaultValuesTests

    ''' <summary>
    ''' Checks the default tree that getBIPreviousElement returns for nodes inside a button's
    ''' SET_ITEM_PARAMETERS command, whose target item name fills {0}. In the template, TABLE sets
    ''' ROWS to 50, and the command's parameter set gives VISIBLE as false.
    ''' </summary>
    Private Const Template As String =
        "<bi:bisp xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"">" &
        "<bi:item type=""ANALYSIS_ITEM"" name=""TABLE""><bi:param name=""ROWS"" value=""50"" /></bi:item>" &
        "<bi:item type=""BUTTON_GROUP_ITEM"" name=""B""><bi:param name=""ACTION"">" &
        "<bi:command type=""SET_ITEM_PARAMETERS""><bi:param name=""TARGET_ITEM_REF"" value=""{0}"" />" &
        "<bi:cmd_item_parameters type=""ANALYSIS_ITEM""><bi:param name=""VISIBLE"" value=""false"" /></bi:cmd_item_parameters>" &
        "</bi:command></bi:param></bi:item></bi:bisp>"

    Private Function Defaults(ByVal iTarget As String, ByVal iXPath As String) As XmlElement
        Dim tDoc As XmlDocument = LoadDoc(String.Format(Template, iTarget))
        ' Each call parses a fresh document, so no test sees another's changes.
        Return WADPreviousNodeServices.getBIPreviousElement(tDoc.SelectSingleNode(iXPath, BINamespaceManager.xmlnsmgr))
    End Function

    Private Shared Function ValueOf(ByVal iTree As XmlElement, ByVal iName As String) As String
        Return CType(iTree.SelectSingleNode("bi:param[@name='" & iName & "']", BINamespaceManager.xmlnsmgr), XmlElement).GetAttribute("value")
    End Function

    <Fact>
    Public Sub ACommandGetsTheDefaultsOfItsType()
        Dim tTree As XmlElement = Defaults("TABLE", "//bi:command")
        Assert.Equal("command", tTree.LocalName)
        Assert.Equal("SET_ITEM_PARAMETERS", tTree.GetAttribute("type"))
        Assert.NotNull(tTree.SelectSingleNode("bi:param[@name='TARGET_ITEM_REF']", BINamespaceManager.xmlnsmgr))
    End Sub

    <Fact>
    Public Sub TheParameterSetOfACommandDefaultsToItsTargetsValues()
        ' With TABLE as target, the tree is named after it and takes ROWS 50 from that item.
        ' VISIBLE reads true, not the set's false, so the tree holds defaults rather than the
        ' set's own values.
        Dim tTree As XmlElement = Defaults("TABLE", "//bi:cmd_item_parameters/bi:param")
        Assert.Equal("TABLE", tTree.GetAttribute("name"))
        Assert.Equal("50", ValueOf(tTree, "ROWS"))
        Assert.Equal("true", ValueOf(tTree, "VISIBLE"))
    End Sub

    <Fact>
    Public Sub WithoutAResolvableTargetTheTypesDefaultsServe()
        ' NO_SUCH_ITEM resolves to no item, so ROWS falls back to 20, the type's default, instead
        ' of TABLE's 50.
        Dim tTree As XmlElement = Defaults("NO_SUCH_ITEM", "//bi:cmd_item_parameters")
        Assert.Equal("ANALYSIS_ITEM", tTree.GetAttribute("type"))
        Assert.Equal("20", ValueOf(tTree, "ROWS"))
    End Sub

End Class
