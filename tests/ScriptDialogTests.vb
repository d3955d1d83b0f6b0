Imports com.sap.bi.et.wad.wiz

''' <summary>A script parameter edited in the script dialog, commands turned into script by the wizard.</summary>
Public Class ScriptDialogTests

    ''' <summary>The dialog on the SCRIPT parameter (value iScript, default iDefault; Nothing: no default), answered by the action and OK; the parameter afterwards.</summary>
    Private Shared Function Edit(ByVal iScript As String, ByVal iDefault As String, ByVal iAct As Action(Of WADdlgEscaped)) As XmlElement
        ' The first SCRIPT parameter is the one edited, and the second carries the default. With
        ' iDefault Nothing the concatenation writes an empty value, but that element is then not
        ' passed to Run.
        Dim tDoc As XmlDocument = LoadDoc("<bi:item xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" type=""SCRIPT_ITEM"" name=""S""><bi:param name=""SCRIPT"" value=""" & iScript & """ /><bi:param name=""SCRIPT"" value=""" & iDefault & """ /></bi:item>")
        Dim tParam As XmlElement = CType(tDoc.DocumentElement.FirstChild, XmlElement)
        WhenShown(Of WADdlgEscaped)(Sub(f)
                                        iAct(f)
                                        Click(f, "btnOK")
                                    End Sub)
        ' Run is given the default element only when a default exists, and it returns True for OK.
        Assert.True(WADdlgEscaped.Run(tDoc, tParam, tDoc.DocumentElement, Nothing, If(iDefault Is Nothing, Nothing, CType(tDoc.DocumentElement.LastChild, XmlElement))))
        Return tParam
    End Function

    <Fact>
    Public Sub AnEmptyScriptShowsTheDefaultAndOKWritesTheText()
        Dim tShown As String = Nothing
        ' The script is empty, so the dialog shows the default text in txtContent.
        Dim tParam As XmlElement = Edit("", "function d() {}", Sub(f)
                                                                  Dim tText As TextBox = Find(Of TextBox)(f, "txtContent")
                                                                  tShown = tText.Text
                                                                  tText.Text = "function e() {}"
                                                              End Sub)
        Assert.Equal("function d() {}", tShown)
        Assert.Equal("function e() {}", tParam.GetAttribute("value"))
    End Sub

    <Fact>
    Public Sub WithoutADefaultOKWritesTheText()
        Dim tParam As XmlElement = Edit("function a() {}", Nothing, Sub(f) Find(Of TextBox)(f, "txtContent").Text = "function b() {}")
        Assert.Equal("function b() {}", tParam.GetAttribute("value"))
    End Sub

    <Fact>
    Public Sub TheWizardsCommandsAreInsertedAtTheCaretAsScript()
        ' "function a() {" is 14 characters, so caret 15 falls between the two spaces inside the
        ' braces. The generated call lands there: "function a() { " + script + " }".
        Dim tParam As XmlElement = Edit("function a() {  }", "", Sub(f)
                                                                   Dim tText As TextBox = Find(Of TextBox)(f, "txtContent")
                                                                   tText.SelectionStart = 15
                                                                   ' The quotes in the URL come back as \" inside the
                                                                   ' generated command sequence.
                                                                   CommandWizardTests.AnswerWithOpenURL("http://example.org/""help""")
                                                                   Click(f, "btnCreateWithWizard")
                                                               End Sub)
        Assert.Equal("function a() { executeCommandSequence([" & vbLf & "  {""command"": ""OPEN_URL"", ""URL"": ""http://example.org/\""help\""""}" & vbLf & "]);" & vbLf & " }", tParam.GetAttribute("value"))
        ' The script is written only to the value attribute, with no child elements.
        Assert.False(tParam.HasChildNodes)
    End Sub

End Class
