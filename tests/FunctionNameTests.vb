Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.wiz

Public Class FunctionNameTests

    ''' <summary>
    ''' The script separates the functions with a newline and varies the keyword's case and the
    ''' arguments; both names are listed without parentheses, and B starts with the value old.
    ''' </summary>
    Private Const Template As String =
        "<bi:bisp xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"">" &
        "<bi:item type=""SCRIPT_ITEM"" name=""S""><bi:param name=""SCRIPT"" value=""function first(a) {}&#10;FUNCTION Second() {}"" /></bi:item>" &
        "<bi:item type=""BUTTON_GROUP_ITEM"" name=""B""><bi:param name=""ONCLICK_FUNCTION"" value=""old"" /></bi:item></bi:bisp>"

    ''' <summary>
    ''' Builds a fresh document on each call, so the tests do not share the parameter's state.
    ''' </summary>
    Private Function RunDialog(ByVal iAct As Action(Of WADdlgFunctionName), ByRef oParam As XmlElement, ByRef oChoices As String()) As Boolean
        Dim tDoc As XmlDocument = LoadDoc(Template)
        Dim tParam As XmlElement = tDoc.SelectSingleNode("//bi:param[@name='ONCLICK_FUNCTION']", BINamespaceManager.xmlnsmgr)
        Dim tChoices As String() = Nothing
        WhenShown(Of WADdlgFunctionName)(
            Sub(f)
                Dim tCombo As ComboBox = Find(Of ComboBox)(f, "ddSelectFunction")
                ' The combo's DataSource is captured before iAct runs, so the choices are recorded
                ' even if the dialog is cancelled.
                tChoices = CType(tCombo.DataSource, String())
                iAct(f)
            End Sub)
        ' The parameter's parent item is passed as the parent node.
        Dim tResult As Boolean = WADdlgFunctionName.Run(tDoc, tParam, CType(tParam.ParentNode, XmlElement), Nothing)
        oParam = tParam
        oChoices = tChoices
        Return tResult
    End Function

    <Fact>
    Public Sub OkWritesTheChosenFunctionOfTheScripts()
        Dim tParam As XmlElement = Nothing, tChoices As String() = Nothing
        Dim tOk As Boolean = RunDialog(Sub(f)
                                           Find(Of ComboBox)(f, "ddSelectFunction").SelectedIndex = 1
                                           Click(f, "btnOK")
                                       End Sub, tParam, tChoices)
        Assert.True(tOk)
        ' Both spellings of the keyword are recognised: first and Second.
        Assert.Equal(New String() {"first", "Second"}, tChoices)
        ' Index 1 with OK writes Second over old.
        Assert.Equal("Second", tParam.GetAttribute("value"))
    End Sub

    <Fact>
    Public Sub CancelLeavesTheValue()
        Dim tParam As XmlElement = Nothing, tChoices As String() = Nothing
        Dim tOk As Boolean = RunDialog(Sub(f)
                                           Find(Of ComboBox)(f, "ddSelectFunction").SelectedIndex = 0
                                           Click(f, "btnCancel")
                                       End Sub, tParam, tChoices)
        Assert.False(tOk)
        ' Cancel leaves old in place, even though an index was selected.
        Assert.Equal("old", tParam.GetAttribute("value"))
    End Sub

End Class
