Imports com.sap.bi.et.common.BExTextsServices
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.wiz

''' <summary>The text of a parameter edited in the text dialog, in its four kinds.</summary>
Public Class TextDialogTests

    ''' <summary>
    ''' Only the opening tag; each test appends its content and the closing tag.
    ''' </summary>
    Private Const Bisp As String = "<bi:bisp xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"">"

    Public Sub New()
        ' Each test starts connected to the shipped repository.
        Connect()
    End Sub

    ''' <summary>The dialog on the CAPTION of the current template (that XML), answered by the action; its result and the parameter.</summary>
    Private Shared Function Edit(ByVal iXml As String, ByVal iAct As Action(Of WADdlgBIText), ByRef oParam As XmlElement) As Boolean
        Dim tTemplate As WebTemplate = WebTemplateFactory.DefInstance.CreateNewTemplate(False, "", "")
        ' The template becomes the current one, which is where the dialog finds the local texts
        ' table.
        tTemplate.SetXMLFromStringDirect(iXml)
        ' If the XML has no CAPTION parameter, this is Nothing.
        oParam = CType(tTemplate.XML.SelectSingleNode("//bi:param[@name='CAPTION']", BINamespaceManager.xmlnsmgr), XmlElement)
        ' Registered before Run, which shows the dialog modally.
        WhenShown(iAct)
        ' True when the dialog ends with OK, False on Cancel.
        Return WADdlgBIText.Run(tTemplate.XML, Nothing, oParam, Nothing)
    End Function

    ''' <summary>The text replaces every child of the parameter, not only the first; the template starts with an XML declaration.</summary>
    <Fact>
    Public Sub ADirectTextOfTwoLinesIsStoredWithBr()
        Dim tParam As XmlElement = Nothing
        ' The XML declaration comes before the root, and the parameter holds three text children.
        Assert.True(Edit("<?xml version=""1.0"" encoding=""utf-8""?>" & Bisp & "<bi:param name=""CAPTION""><bi:text program=""ZSALES_TEXTS"" key=""001"">Sales by region</bi:text><bi:text localkey=""1"" /><bi:text localkey=""2"" /></bi:param></bi:bisp>",
                         Sub(f)
                             Find(Of RadioButton)(f, "rbnDirectText").Checked = True
                             ' Outer spaces are trimmed and the line break becomes <br>: " Sales",
                             ' CRLF, "by region " is stored as "Sales<br>by region".
                             Find(Of TextBox)(f, "txtDirect").Text = " Sales" & vbCrLf & "by region "
                             Click(f, "btnOK")
                         End Sub, tParam))
        Assert.Equal("Sales<br>by region", tParam.GetAttribute("value"))
        ' All three children are removed, and only the value attribute remains.
        Assert.False(tParam.HasChildNodes)
    End Sub

    <Fact>
    Public Sub CancelLeavesTheParameter()
        Dim tParam As XmlElement = Nothing
        ' Cancel makes Run return False and leaves the attribute unchanged, even though the text
        ' box was edited.
        Assert.False(Edit(Bisp & "<bi:param name=""CAPTION"" value=""Old"" /></bi:bisp>",
                          Sub(f)
                              Find(Of TextBox)(f, "txtDirect").Text = "New"
                              Click(f, "btnCancel")
                          End Sub, tParam))
        Assert.Equal("Old", tParam.GetAttribute("value"))
    End Sub

    <Fact>
    Public Sub AReportTextIsRetrievedFromTheServerAndStoredWithProgramAndKey()
        Dim tParam As XmlElement = Nothing
        Using New UserSettings ' OK keeps the key in the user's settings
            Edit(Bisp & "<bi:param name=""CAPTION""><bi:text program=""ZSALES_TEXTS"" key=""001"">Sales by region</bi:text></bi:param></bi:bisp>",
                 Sub(f)
                     ' Only the key is changed; Retrieve fetches key 002's text from the server
                     ' under the existing program ZSALES_TEXTS.
                     Find(Of ComboBox)(f, "txtReportKey").Text = "002"
                     Click(f, "btnRetrieve")
                     Click(f, "btnOK")
                 End Sub, tParam)
        End Using
        Assert.Equal("<bi:text program=""ZSALES_TEXTS"" key=""002"" xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"">Open orders</bi:text>", tParam.InnerXml)
    End Sub

    <Fact>
    Public Sub ANewLocalTextTakesTheFirstFreeKeyAndGoesIntoTheTemplatesTable()
        Dim tParam As XmlElement = Nothing
        Dim tKeys As New List(Of String)
        ' Keys 1 and 2 are taken, so the new text receives key 3.
        Edit(Bisp & "<bi:param name=""CAPTION"" value=""Old"" /><bi:localtexts><bi:localtext key=""1"" lang=""E"">One</bi:localtext><bi:localtext key=""2"" lang=""D"">Zwei</bi:localtext></bi:localtexts></bi:bisp>",
             Sub(f)
                 Find(Of RadioButton)(f, "rbnTemplateText").Checked = True
                 Click(f, "btnNew")
                 Find(Of TextBox)(f, "txtOrig").Text = "Three"
                 Click(f, "btnSave")
                 ' Each row's KEY_N_TEXT column shows "key: text"; key 2 has only a D text, so it
                 ' shows the no-translation note for EN.
                 For Each tRow As DataRowView In Find(Of ComboBox)(f, "cmbTemplateKey").Items
                     tKeys.Add(CStr(tRow("KEY_N_TEXT")))
                 Next
                 Click(f, "btnOK")
             End Sub, tParam)
        Assert.Equal({"1: One", "2: <no translation in the language EN>", "3: Three"}, tKeys.ToArray)
        Assert.Equal("<bi:text localkey=""3"" xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"">Three</bi:text>", tParam.InnerXml)
        ' The new entry is appended to the localtexts table, the document's last child, with
        ' language E.
        Assert.Equal("<bi:localtext key=""1"" lang=""E"">One</bi:localtext><bi:localtext key=""2"" lang=""D"">Zwei</bi:localtext><bi:localtext key=""3"" lang=""E"">Three</bi:localtext>",
                     tParam.OwnerDocument.DocumentElement.LastChild.InnerXml.Replace(" xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""", ""))
    End Sub

    <Fact>
    Public Sub ALocalTextOfAReusableItemGoesIntoTheItemsTable()
        ' Registering the library item makes it the owner of the text table that the new local
        ' text goes into.
        Dim tDoc As XmlDocument = LoadDoc("<bi:item xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" islibitem=""true"" name=""RWI_1"" type=""BUTTON_GROUP_ITEM""><bi:param name=""CAPTION"" value=""Old"" /></bi:item>")
        WebLibItemFactory.Register(tDoc.DocumentElement)
        WhenShown(Of WADdlgBIText)(Sub(f)
                                       Find(Of RadioButton)(f, "rbnTemplateText").Checked = True
                                       Click(f, "btnNew")
                                       Find(Of TextBox)(f, "txtOrig").Text = "Item text"
                                       Click(f, "btnSave")
                                       Click(f, "btnOK")
                                   End Sub)
        ' Run is given the item's document and no template; the parameter is the item's first
        ' child.
        Assert.True(WADdlgBIText.Run(tDoc, Nothing, CType(tDoc.DocumentElement.FirstChild, XmlElement), Nothing))
        ' The item gains its own localtexts element as its last child, starting at key 1.
        Assert.Equal("<bi:localtexts><bi:localtext key=""1"" lang=""E"">Item text</bi:localtext></bi:localtexts>", tDoc.DocumentElement.LastChild.OuterXml.Replace(" xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""", ""))
    End Sub

    <Fact>
    Public Sub ATextAddedToTheServersPoolIsPicked()
        ' A copy of the repository, so the textpool file that is written does not belong to the
        ' shipped repository.
        Dim tRepository As String = ConnectToCopy()
        Dim tParam As XmlElement = Nothing
        Try
            Edit(Bisp & "<bi:param name=""CAPTION"" value=""Old"" /></bi:bisp>",
                 Sub(f)
                     Find(Of RadioButton)(f, "rbnBExTextpool").Checked = True
                     ' The maintenance dialog opens from btnMaintainBExTextpool, so its handler
                     ' has to be registered before that click.
                     WhenShown(Of BExdlgTextpoolMaintenance)(Sub(m)
                                                                 Dim tGrid As DataGridView = Find(Of DataGridView)(m, "grdTexts")
                                                                 Click(m, "btnNew")
                                                                 ' Grid editing is ended before the current row's
                                                                 ' cells are set directly.
                                                                 tGrid.EndEdit()
                                                                 tGrid.CurrentRow.Cells(0).Value = "HEADER"
                                                                 tGrid.CurrentRow.Cells(1).Value = "Sales 2024"
                                                                 Click(m, "btnOK")
                                                             End Sub)
                     Click(f, "btnMaintainBExTextpool")
                     Click(f, "btnOK")
                 End Sub, tParam)
            ' The new entry is saved with language EN in TEXTPOOL/BEXTEXTS.xml of the copy.
            Assert.Contains("<text key=""HEADER"" langu=""EN"">Sales 2024</text>", IO.File.ReadAllText(IO.Path.Combine(tRepository, "TEXTPOOL", "BEXTEXTS.xml")))
        Finally
            ' Reconnects to the shipped repository before the copy is deleted; the parameter is
            ' checked after cleanup.
            Connect()
            IO.Directory.Delete(tRepository, True)
        End Try
        ' A textpool text is stored by its key as bextextkey, together with the text.
        Assert.Equal("<bi:text bextextkey=""HEADER"" xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"">Sales 2024</bi:text>", tParam.InnerXml)
    End Sub

    <Fact>
    Public Sub TheStringFormReturnsTheTextAsXmlWithALabel()
        ' Passed ByRef to the string form of Run, which writes the result back into it.
        Dim tText As String = "<bi:text xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" localkey=""1"" />"
        WhenShown(Of WADdlgBIText)(Sub(f) Click(f, "btnOK"))
        ' Becomes the current template, so the dialog can resolve local key 1.
        WebTemplateFactory.DefInstance.CreateNewTemplate(False, "", "").SetXMLFromStringDirect(Bisp & "<bi:localtexts><bi:localtext key=""1"" lang=""E"">One</bi:localtext></bi:localtexts></bi:bisp>")
        Assert.True(WADdlgBIText.Run(Nothing, tText, Nothing))
        ' The returned text keeps localkey 1 and carries the label "Text: {1}" instead of the text
        ' One.
        Assert.Equal("<bi:text localkey=""1"" xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"">Text: {1}</bi:text>", tText)
    End Sub

End Class
