Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.BexMime
Imports com.sap.bi.et.wad.wiz

''' <summary>A URI parameter set to a URL, a MIME file of the server or commands.</summary>
Public Class URIDialogTests

    Public Sub New()
        Connect()
    End Sub

    ''' <summary>The dialog on the parameter (that XML), answered by the action and OK; the parameter afterwards.</summary>
    Private Shared Function Edit(ByVal iParam As String, ByVal iAct As Action(Of WADdlgBIURN)) As XmlElement
        ' The parameter is wrapped in a bi:item that declares the bi namespace, so the bi prefix
        ' in iParam resolves and the parameter under test becomes the item's first child.
        Dim tDoc As XmlDocument = LoadDoc("<bi:item xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" type=""LINK_ITEM"" name=""L"">" & iParam & "</bi:item>")
        Dim tParam As XmlElement = CType(tDoc.DocumentElement.FirstChild, XmlElement)
        ' The handler has to be registered before Run, because the dialog is shown during that
        ' call; the test's action runs first, then OK closes the dialog.
        WhenShown(Of WADdlgBIURN)(Sub(f)
                                      iAct(f)
                                      Click(f, "btnOK")
                                  End Sub)
        ' Asserting Run's True result makes a cancelled or failed dialog fail the test before the
        ' parameter is inspected.
        Assert.True(WADdlgBIURN.Run(tDoc, Nothing, tParam, Nothing))
        Return tParam
    End Function

    <Fact>
    Public Sub AURLReplacesTheCommands()
        Dim tParam As XmlElement = Edit("<bi:param name=""LINK_TARGET""><bi:command type=""OPEN_URL"" /></bi:param>",
                                        Sub(f)
                                            ' Choosing URL mode and typing an address should write
                                            ' the address into the value attribute of a parameter
                                            ' that held an OPEN_URL command.
                                            Find(Of RadioButton)(f, "rbnURL").Checked = True
                                            Find(Of TextBox)(f, "txtURLDirect").Text = "http://example.org/sales"
                                        End Sub)
        Assert.Equal("http://example.org/sales", tParam.GetAttribute("value"))
        ' No child nodes means the command element was removed, not left beside the new value.
        Assert.False(tParam.HasChildNodes)
    End Sub

    <Fact>
    Public Sub AnEmptyURLIsStoredAsNoValue()
        Dim tParam As XmlElement = Edit("<bi:param name=""LINK_TARGET"" value=""http://example.org/sales"" />",
                                        Sub(f) Find(Of TextBox)(f, "txtURLDirect").Text = "")
        ' A cleared address is stored as the marker %NV%, not as an empty value attribute.
        Assert.Equal("%NV%", tParam.GetAttribute("value"))
    End Sub

    <Fact>
    Public Sub AMimeFilePickedInTheBrowserIsStoredAndDumped()
        ' This is where the picked file is expected to be dumped, under the temp path in bw/MIME
        ' followed by the repository path after /sap/bw. Deleting it first means the Exists check
        ' at the end proves this run wrote it.
        Dim tDump As String = IO.Path.Combine(BExFileServices.GetTempPathFN(), "bw", "MIME", "sap", "bw", "Customer", "Images", "logo.gif")
        IO.File.Delete(tDump)
        Dim tParam As XmlElement = Edit("<bi:param name=""LINK_TARGET"" value=""bwmimerep:///sap/bw/Mime/Customer/Style/corporate.css"" />",
                                        Sub(f)
                                            WhenShown(Of Browser)(Sub(b)
                                                                      Dim tTree As TreeView = Find(Of TreeView)(b, "trvMime")
                                                                      ' The browser opens with the parameter's current
                                                                      ' file, corporate.css, already selected.
                                                                      Assert.Equal("corporate.css", tTree.SelectedNode.Text)
                                                                      ' The selection goes from the file to its folder,
                                                                      ' then to the folder before it, then to that
                                                                      ' folder's first entry, which the expected URI shows
                                                                      ' to be Images/logo.gif.
                                                                      tTree.SelectedNode = tTree.SelectedNode.Parent.PrevNode.Nodes(0)
                                                                      Click(b, "btnOK")
                                                                  End Sub)
                                            ' The browser's handler is registered above, before
                                            ' this click, because the browser is shown during the
                                            ' click.
                                            Click(f, "btnMimeSelect")
                                        End Sub)
        Assert.Equal("bwmimerep:///sap/bw/Customer/Images/logo.gif", tParam.GetAttribute("value"))
        Assert.True(IO.File.Exists(tDump))
    End Sub

    <Fact>
    Public Sub CommandsAreKeptInCommandMode()
        Dim tParam As XmlElement = Edit("<bi:param name=""LINK_TARGET"" value=""%NV%""><bi:command type=""OPEN_URL""><bi:param name=""URL"" value=""http://example.org/help"" /></bi:command></bi:param>",
                                        Sub(f) Assert.True(Find(Of RadioButton)(f, "rbnCommand").Checked))
        ' The whole OuterXml is compared, so the %NV% value, the command and its URL parameter
        ' must all survive exactly; the expected markup includes the xmlns:bi declaration that
        ' OuterXml emits for the element.
        Assert.Equal("<bi:param name=""LINK_TARGET"" value=""%NV%"" xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""><bi:command type=""OPEN_URL""><bi:param name=""URL"" value=""http://example.org/help"" /></bi:command></bi:param>", tParam.OuterXml)
    End Sub

    <Fact>
    Public Sub ACommandMadeInTheWizardReplacesTheURL()
        Dim tParam As XmlElement = Edit("<bi:param name=""LINK_TARGET"" value=""http://example.org/sales"" />",
                                        Sub(f)
                                            Find(Of RadioButton)(f, "rbnCommand").Checked = True
                                            ' The command wizard's answer is registered before
                                            ' btnEditCommand opens it, and it produces an OPEN_URL
                                            ' command for the given address.
                                            CommandWizardTests.AnswerWithOpenURL("http://example.org/help")
                                            Click(f, "btnEditCommand")
                                        End Sub)
        ' The URL value is replaced by %NV% and the wizard's command is added, giving the same
        ' markup the command-mode test keeps.
        Assert.Equal("<bi:param name=""LINK_TARGET"" value=""%NV%"" xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""><bi:command type=""OPEN_URL""><bi:param name=""URL"" value=""http://example.org/help"" /></bi:command></bi:param>", tParam.OuterXml)
    End Sub

    <Fact>
    Public Sub TheStringFormReturnsTheURI()
        Dim tURI As String = "http://example.org/sales"
        WhenShown(Of WADdlgBIURN)(Sub(f)
                                      Find(Of TextBox)(f, "txtURLDirect").Text = "http://example.org/orders"
                                      Click(f, "btnOK")
                                  End Sub)
        ' This overload takes the URI as a string, and the assertion that follows shows Run writes
        ' the edited address back into the caller's variable.
        Assert.True(WADdlgBIURN.Run(Nothing, tURI, Nothing))
        Assert.Equal("http://example.org/orders", tURI)
    End Sub

End Class
