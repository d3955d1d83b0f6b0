' Edits where a text comes from and writes the choice back into an XML element, either a literal
' "value" attribute on the parent or a single bi:text child. Run either takes a parent element
' directly or wraps a string in a temporary CAPTION param. It then calls SetParentNode to load the
' current source into the controls, shows the dialog, and on OK lets CommitNode rewrite the
' parent. The four sources are a literal string, a backend report text, a localized key in the
' template or reusable item, and a key into a global text pool. Radio handlers switch the
' controls, and mOrigTextIsValid decides whether the preview is stored as inner text.
Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.appl
Imports com.sap.bi.et.common.BExData
Imports com.sap.bi.et.common.BExSB
Imports com.sap.bi.et.common.BExOpenSaveServices
Imports com.sap.bi.et.common.BExTextsServices
Imports com.sap.bi.et.Communication
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.rdservices
Imports com.sap.bi.et.wad.wadconst
Imports System.Xml


Public Class WADdlgBIText

    ''' <summary>
    ''' Load runs when the form is first shown, which Run does only after SetParentNode, so the
    ''' radio state is already set here. Each caption comes from WADR3Text with an English default.
    ''' The final call puts the preview box into read-only mode.
    ''' </summary>
    Private Sub WADdlgBIText_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        btnOK.Text = WADR3Text.cOK
        btnHelp.Text = WADR3Text.cHELP
        btnCancel.Text = WADR3Text.cCANCEL
        btnRetrieve.Text = WADR3Text.WADText("210", "Retrieve Text")
        ToolTip1.SetToolTip(btnChange, WADR3Text.WADText("111", "Change text"))
        ToolTip1.SetToolTip(btnNew, WADR3Text.WADText("212", "Create new text entry"))
        ToolTip1.SetToolTip(btnSave, WADR3Text.WADText("213", "Save new text entry to template storage"))
        rbnDirectText.Text = WADR3Text.WADText("214", "Local(non-translated) text")
        rbnReportText.Text = WADR3Text.WADText("215", "Localized Report text (deprectated)")
        rbnTemplateText.Text = WADR3Text.WADText("217", "Localized text stored within the object")
        rbnBExTextpool.Text = WADR3Text.WADText("218", "Localized texts stored globally in a table")
        lblKey.Text = WADR3Text.WADText("233", "Key")
        lblReport.Text = WADR3Text.WADText("219", "Report")
        txtReportName.AccessibleName = WADR3Text.WADText("977", "Report Name")
        txtReportKey.AccessibleName = WADR3Text.WADText("978", "Report Key")
        grpTextEdit.Text = WADR3Text.WADText("979", "Current Text Preview")
        grpProperties.Text = WADR3Text.WADText("899", "Text Properties")
        grpTextType.Text = WADR3Text.WADText("229", "Text Type")
        btnMaintainBExTextpool.Text = WADR3Text.WADText("228", "Maintain ...")
        btnNew.Text = WADR3Text.WADText("900", "New")
        btnChange.Text = WADR3Text.WADText("901", "Edit")
        btnSave.Text = WADR3Text.WADText("017", "Save")
        ToolTip1.SetToolTip(btnMaintainBExTextpool, WADR3Text.WADText("226", "Maintain global texts in current language"))
        txtOrig.AccessibleName = WADR3Text.WADText("980", "Content")
        ' Without a backend connection the current language is not queried, and a placeholder goes
        ' into the heading.
        If Communication.CommunicationFactory.Connected Then
            txtTopName.Text = WADR3Text.WADText("904", "Edit Text in Language &1", WADStatics.CurrentISOLang)
        Else
            txtTopName.Text = WADR3Text.WADText("904", "Edit Text in Language &1", "??")
        End If
        txtTopDescription.Text = WADR3Text.WADText("903", "Select the source for the text or type the text directly.")
        Me.Text = WADR3Text.WADText("902", "Text Editing")

        SetOrigInput(False)
    End Sub

    ''' <summary>
    ''' The XML is committed before the result is set, so when ShowDialog returns OK the caller
    ''' already sees the rewritten parent.
    ''' </summary>
    Private Sub GoNext()
        CommitNode()
        DialogResult = DialogResult.OK
        Me.Hide()
    End Sub

    ''' <summary>
    ''' NONE is the literal-text case stored in the parent's "value" attribute. The other three are
    ''' written as attributes on a bi:text child.
    ''' </summary>
    Private Enum BITextType
        NONE = 1
        SAPBWTEXT = 2
        TEMPLATETEXT = 3
        BEXTEXT = 4
    End Enum

    ''' <summary>
    ''' Derived from whichever radio button is checked. If none is checked it asserts and falls back
    ''' to TEMPLATETEXT.
    ''' </summary>
    Private ReadOnly Property mType() As BITextType
        Get
            If rbnDirectText.Checked Then
                Return BITextType.NONE
            ElseIf rbnTemplateText.Checked Then
                Return BITextType.TEMPLATETEXT
            ElseIf rbnBExTextpool.Checked Then
                Return BITextType.BEXTEXT
            ElseIf rbnReportText.Checked Then
                Return BITextType.SAPBWTEXT
            Else
                Log.Trace.Assert(False, "Never")
                Return BITextType.TEMPLATETEXT
            End If
        End Get
    End Property

    ''' <summary>
    ''' The parent's bi:text child. SetParentNode sets it when one exists, and
    ''' CreateBiTextNodeIfNecessary creates it lazily. It stays Nothing for a literal-value parent
    ''' until a non-literal type is committed.
    ''' </summary>
    Private mbiTextNode As XmlElement

    ''' <summary>
    ''' Set to True once txtOrig was filled from a real source: a backend report, a template row in
    ''' the current language, or a pool row. CommitNode copies txtOrig into the inner text only when
    ''' this is True. Only SetParentNode resets it, so once set it stays set while the dialog is
    ''' open.
    ''' </summary>
    Private mOrigTextIsValid As Boolean = False

    '***************************************************************************

    Private mParentNode As XmlElement

    '***************************************************************************
    Public Sub SetParentNode(ByVal iParentNode As XmlElement, _
                                 ByVal iReusableWebItemName As String)

        ' With a reusable item name, the combo lists that item's texts; otherwise it lists the
        ' current template's texts. Both branches assign ValueMember and DisplayMember around the
        ' rebinding, so the combo shows KEY_N_TEXT and returns KEY.
        If Not iReusableWebItemName Is Nothing Then
            Dim rwi As WebLibItem = WebLibItemFactory.GetReusableWebItem(iReusableWebItemName)
            If Not rwi Is Nothing Then
                cmbTemplateKey.ValueMember = "KEY"
                cmbTemplateKey.DisplayMember = "KEY_N_TEXT"
                MyTextsArray = rwi.ItemTexts
                UpdateComboBoxWithActualTexts()
                cmbTemplateKey.ValueMember = "KEY"
                cmbTemplateKey.DisplayMember = "KEY_N_TEXT"
            Else
                Log.Trace.Fail("Reusable Web Item is not registred in the factory", "")
            End If
        ElseIf Not WebTemplateFactory.CurTemplate Is Nothing Then
            cmbTemplateKey.ValueMember = "KEY"
            cmbTemplateKey.DisplayMember = "KEY_N_TEXT"
            MyTextsArray = WebTemplateFactory.CurTemplate.TemplateTexts
            UpdateComboBoxWithActualTexts()
            cmbTemplateKey.ValueMember = "KEY"
            cmbTemplateKey.DisplayMember = "KEY_N_TEXT"
        Else
            Log.Debug.Fail("No Current Template ? ", "")
        End If

        ' Each new parent starts without a valid preview, so stale text is never committed as
        ' inner text.
        mOrigTextIsValid = False

        mParentNode = iParentNode

        ' At most one bi:text child is expected. The bi prefix resolves through the shared
        ' namespace manager.
        Dim lTextList As XmlNodeList = mParentNode.SelectNodes("./bi:text", BINamespaceManager.xmlnsmgr)
        Log.Debug.Assert(lTextList Is Nothing OrElse (lTextList.Count = 0 OrElse lTextList.Count = 1), _
                        "No information provided", _
                        "")

        ' A parent "value" attribute wins over any child. For example, <param value="Hello"/>
        ' opens in literal mode with "Hello" in txtDirect. BR tags become line breaks for editing,
        ' the reverse of what CommitNode does. GetAttribute returns an empty string when the
        ' attribute is absent, so an empty parent opens as empty literal text.
        If mParentNode.HasAttribute("value") OrElse (lTextList Is Nothing) OrElse (lTextList.Count = 0) Then
            rbnDirectText.Checked = True
            txtOrig.Text = WADHTMLEntities.ReplaceBRWithlinebreaks(mParentNode.GetAttribute("value"))
            txtDirect.Text = WADHTMLEntities.ReplaceBRWithlinebreaks(mParentNode.GetAttribute("value"))
            Exit Sub
        End If

        ' Attributes are tested in this order: program, bextextkey, localkey, value. Setting
        ' Checked fires the matching CheckedChanged handler after the fields above it are filled.
        ' For a report text that handler calls PickupTextFromBackend, which may replace the stored
        ' inner text with fresh backend text.
        mbiTextNode = CType(lTextList.Item(0), XmlElement)
        If mbiTextNode.HasAttribute("program") Then
            txtOrig.Text = mbiTextNode.InnerText

            txtReportName.Text = mbiTextNode.GetAttribute("program")
            txtReportKey.Text = mbiTextNode.GetAttribute("key")
            rbnReportText.Checked = True
        ElseIf mbiTextNode.HasAttribute("bextextkey") Then
            txtOrig.Text = mbiTextNode.InnerText
            cmbBExTextpoolKey.Text = mbiTextNode.GetAttribute("bextextkey")
            rbnBExTextpool.Checked = True
        ElseIf mbiTextNode.HasAttribute("localkey") Then
            ' The key is selected before the radio is checked, so the template handler previews
            ' that key's row. The stored inner text is not read for this type.
            cmbTemplateKey.SelectedKey = mbiTextNode.GetAttribute("localkey")
            rbnTemplateText.Checked = True
        ElseIf mbiTextNode.HasAttribute("value") Then
            txtDirect.Text = mbiTextNode.GetAttribute("value")
            rbnDirectText.Checked = True
        Else
            ' An unrecognised child opens in literal mode. Its inner text goes into the preview
            ' box, which literal mode hides, and txtDirect keeps whatever it held.
            Log.Debug.Fail("no way (at least normal way..) for this !", "")
            rbnDirectText.Checked = True
            txtOrig.Text = mbiTextNode.InnerText
        End If

    End Sub

    '***************************************************************************

    Private Sub UpdateComboBoxWithActualTexts()

        ' This builds the per-language view shown in cmbTemplateKey. A key that has a row in the
        ' current language contributes only that row; rows of the same key in other languages are
        ' skipped. A key without one contributes a single placeholder row.
        TextsInThisLanguage = WADStatics.New_TMPLTEXTTABLE()

        ' The LANG column holds the one-character code, so the current ISO language is converted
        ' once for comparison.
        Dim zAct1Lang As String
        Dim aRow As WADTmplLocalTexts.LOCALTEXTRow
        zAct1Lang = LangConversion.Convert2to1(WADStatics.CurrentISOLang)
        ' Example with current language X, key 1 in X and Y, and key 2 only in Y. Row 1/X finds
        ' irow and matches LANG, so it is added. Row 1/Y finds irow but LANG differs, so it is
        ' skipped. Row 2/Y has no irow, so a placeholder is added whose text starts with
        ' %NO_TRANS% and then lists "code: text" for every language of key 2.
        For Each aRow In MyTextsArray
            Dim orow As WADTmplLocalTexts.LOCALTEXTRow = CType(BExCommonData.SelectSingleRow(MyTextsArray, "KEY='" & aRow.KEY & "'"), WADTmplLocalTexts.LOCALTEXTRow)
            Dim irow As WADTmplLocalTexts.LOCALTEXTRow = CType(BExCommonData.SelectSingleRow(MyTextsArray, "KEY='" & aRow.KEY & "' AND LANG='" & LangConversion.Convert2to1(WADStatics.CurrentISOLang) & "'"), WADTmplLocalTexts.LOCALTEXTRow)
            If Not irow Is Nothing AndAlso Not orow Is Nothing Then
                If aRow.LANG = zAct1Lang Then
                    TextsInThisLanguage.AddLOCALTEXTRow(aRow.KEY, aRow.LANG, aRow._TEXT, aRow.KEY_N_TEXT)
                End If
            ElseIf irow Is Nothing AndAlso Not orow Is Nothing Then   'add a missing trans prefix
                ' This check keeps one placeholder per key. The placeholder row carries the
                ' language of the first row met for that key, not the current language.
                If Not BExCommonData.SelectSingleRow(TextsInThisLanguage, "KEY='" & aRow.KEY & "'") Is Nothing Then Continue For
                Dim novalue As String = ""
                novalue &= "%NO_TRANS% " & WADR3Text.WADText("X11", "Translation in this language Missing! Keep the prefix if you do not want to translate it!")
                For Each tt As WADTmplLocalTexts.LOCALTEXTRow In MyTextsArray
                    If tt.KEY = aRow.KEY Then
                        novalue &= vbCrLf & LangConversion.Convert1to2(tt.LANG) & ": " & tt._TEXT
                    End If
                Next
                ' The display column becomes "key: <no translation in the language &1>", with &1
                ' replaced by the current ISO language.
                TextsInThisLanguage.AddLOCALTEXTRow(aRow.KEY, aRow.LANG, novalue, aRow.KEY & ": " & WADR3Text.WADText("X12", "<no translation in the language &1>", _
                                                                                                        WADStatics.CurrentISOLang))
            Else
                Log.Debug.Fail("not possible. this row has to be somhere...", "")
            End If

        Next

        ' The flag makes cmbTemplateKey_SelectedIndexChanged return at once while the data source
        ' is swapped, so rebinding cannot overwrite txtOrig or the validity flag. BeginUpdate and
        ' EndUpdate suppress repainting during the swap.
        cmbTemplateKey.BeginUpdate()
        mInitializingComboBox = True
        cmbTemplateKey.DataSource = TextsInThisLanguage
        mInitializingComboBox = False
        cmbTemplateKey.EndUpdate()
    End Sub

    ''' <summary>
    ''' Runs when the report type is chosen. Nothing happens when offline or when no report name is
    ''' set. If the sentinel comes back unchanged, the preview is cleared and the validity flag is
    ''' left as it was.
    ''' </summary>
    Private Sub PickupTextFromBackend()
        ' Get text from backend
        If (Communication.CommunicationFactory.Connected) Then
            If Not (txtReportName.Text = String.Empty) Then
                Dim text As String = _
                    BExTextPool.BWTextReport(txtReportName.Text, _
                                             txtReportKey.Text, _
                                             cNEVER, _
                                             New String() {})
                If (text = cNEVER) Then
                    txtOrig.Text = ""
                Else
                    txtOrig.Text = text
                    mOrigTextIsValid = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' All local texts in all languages, taken from the reusable item or template. Rows added by
    ''' btnSave_Click and GenerateNewKey go into this table and are accepted at once, so Cancel does
    ''' not remove them.
    ''' </summary>
    Private mMyTextsArray As WADTmplLocalTexts.LOCALTEXTDataTable
    ''' <summary>
    ''' The combo's data source. UpdateComboBoxWithActualTexts rebuilds it on every call from
    ''' MyTextsArray, keeping one row per key.
    ''' </summary>
    Private mTextsInThisLanguage As WADTmplLocalTexts.LOCALTEXTDataTable

    Private Property MyTextsArray() As WADTmplLocalTexts.LOCALTEXTDataTable
        Get
            Return mMyTextsArray
        End Get
        Set(ByVal value As WADTmplLocalTexts.LOCALTEXTDataTable)
            mMyTextsArray = value
        End Set
    End Property

    Private Property TextsInThisLanguage() As WADTmplLocalTexts.LOCALTEXTDataTable
        Get
            Return mTextsInThisLanguage
        End Get
        Set(ByVal value As WADTmplLocalTexts.LOCALTEXTDataTable)
            mTextsInThisLanguage = value
        End Set
    End Property

    ''' <summary>
    ''' Passed as the default to BWTextReport. Getting it back unchanged means no text was found,
    ''' which is distinguishable from a real empty text.
    ''' </summary>
    Private Const cNEVER As String = "--/\--" ' The string to be compared in case of GET texts

    '***************************************************************************
    Private Sub CommitNode()

        ' The parent is emptied first so exactly one representation remains. The child list is
        ' snapshotted with ToList because removing while enumerating the live ChildNodes list
        ' would skip nodes. mbiTextNode still references the removed child, and
        ' CreateBiTextNodeIfNecessary re-inserts it.
        mParentNode.RemoveAttribute("value")
        For Each nd As XmlNode In mParentNode.ChildNodes.Cast(Of XmlNode).ToList()
            mParentNode.RemoveChild(nd)
        Next
        Select Case Me.mType
            Case BITextType.NONE
                ' Literal text is trimmed and its line breaks become HTML tags. No child element
                ' is written.
                mParentNode.SetAttribute("value", WADHTMLEntities.ReplaceLineBreaksWithHTMLtags(txtDirect.Text.Trim()))

            Case BITextType.SAPBWTEXT
                ' Old attributes are wiped, so switching from localkey="3" leaves only program and
                ' key. The report key is also saved in the registry under this application's
                ' prefix.
                Me.CreateBiTextNodeIfNecessary()
                Me.ClearBITextAttributes()
                mbiTextNode.SetAttribute("program", txtReportName.Text)
                mbiTextNode.SetAttribute("key", txtReportKey.Text)
                BExRegistryServices.RegistrySet(BExTrace.APPPrefix, "TEXT_DIALOG_REPORTKEY", txtReportKey.Text)
                ' Without a valid preview, the re-inserted child keeps its previous inner text,
                ' because removing attributes does not touch children.
                If Me.mOrigTextIsValid Then
                    mbiTextNode.InnerText = txtOrig.Text
                End If
            Case BITextType.TEMPLATETEXT
                mParentNode.RemoveAttribute("value")
                Me.CreateBiTextNodeIfNecessary()
                Me.ClearBITextAttributes()
                ' For a key made by GenerateNewKey this is a number string such as "3".
                mbiTextNode.SetAttribute("localkey", cmbTemplateKey.SelectedKey)
                If Me.mOrigTextIsValid Then
                    mbiTextNode.InnerText = txtOrig.Text
                End If
            Case BITextType.BEXTEXT
                mParentNode.RemoveAttribute("value")
                Me.CreateBiTextNodeIfNecessary()
                Me.ClearBITextAttributes()
                ' The pool key is taken from the combo's free text, not from a selected list item.
                mbiTextNode.SetAttribute("bextextkey", cmbBExTextpoolKey.Text)
                If Me.mOrigTextIsValid Then
                    mbiTextNode.InnerText = txtOrig.Text
                End If
            Case Else
                Log.Trace.Assert(False, "UNKNOWN TEXT TYPE!")
        End Select

    End Sub

    '***************************************************************************
    Private Sub ClearBITextAttributes()

        ' Only attributes are removed. The inner text stays until CommitNode overwrites it.
        mbiTextNode.RemoveAllAttributes()

    End Sub
    '***************************************************************************
    Private Sub CreateBiTextNodeIfNecessary()

        ' The element is created in the bi namespace with the bi prefix and belongs to the
        ' parent's document, so it can be inserted directly.
        If mbiTextNode Is Nothing Then
            mbiTextNode = mParentNode.OwnerDocument.CreateElement("bi", "text", BINamespaceManager.STR_NAMESPACE_BI)
        End If
        ' CommitNode has just emptied the parent, so the child is inserted here. InsertBefore with
        ' Nothing as the reference node appends.
        If mParentNode.ChildNodes.Count = 0 Then
            mParentNode.InsertBefore(mbiTextNode, Nothing)
        End If
        If mParentNode.ChildNodes.Count > 1 Then
            Log.Trace.Fail("Too many children: " & mParentNode.ChildNodes.Count, "")
        End If

    End Sub

    ''' <summary>
    ''' CheckedChanged also fires for the button being unchecked, so each handler acts only when its
    ''' own button becomes checked. Literal mode disables every source control and hides the
    ''' properties group, which gives the text area more room.
    ''' </summary>
    Private Sub rbnDirectText_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbnDirectText.CheckedChanged
        If rbnDirectText.Checked Then
            txtOrig.Visible = False
            txtDirect.Visible = True
            txtReportKey.Enabled = False
            txtReportName.Enabled = False
            cmbTemplateKey.Enabled = False
            btnChange.Enabled = False
            btnNew.Enabled = False
            btnRetrieve.Enabled = False
            btnSave.Enabled = False
            cmbBExTextpoolKey.Enabled = False
            btnMaintainBExTextpool.Enabled = False

            pnlPropertiesGlobalText.Visible = False
            pnlPropertiesLocalizedText.Visible = False
            pnlPropertiesReportText.Visible = False

            Me.SetPropertiesMode(False)
        End If
    End Sub

    ''' <summary>
    ''' Choosing report mode fetches at once with the current name and key. The properties group is
    ''' shown after the fetch.
    ''' </summary>
    Private Sub rbnReportText_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbnReportText.CheckedChanged
        If rbnReportText.Checked Then
            txtOrig.Visible = True
            txtDirect.Visible = False
            txtReportKey.Enabled = True
            txtReportName.Enabled = True
            btnRetrieve.Enabled = True
            cmbTemplateKey.Enabled = False
            btnChange.Enabled = False
            btnNew.Enabled = False
            btnSave.Enabled = False
            cmbBExTextpoolKey.Enabled = False
            btnMaintainBExTextpool.Enabled = False

            pnlPropertiesGlobalText.Visible = False
            pnlPropertiesLocalizedText.Visible = False
            pnlPropertiesReportText.Visible = True

            PickupTextFromBackend()
            Me.SetPropertiesMode(True)
        End If
    End Sub

    ''' <summary>
    ''' The combo handler is called directly to refresh the preview for the current key. It ignores
    ''' its sender and event arguments, so Nothing is acceptable.
    ''' </summary>
    Private Sub rbnTemplateText_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbnTemplateText.CheckedChanged
        If rbnTemplateText.Checked Then
            txtOrig.Visible = True
            txtDirect.Visible = False
            txtReportKey.Enabled = False
            txtReportName.Enabled = False
            btnRetrieve.Enabled = False
            cmbTemplateKey.Enabled = True
            btnChange.Enabled = True
            btnNew.Enabled = True
            btnSave.Enabled = True
            cmbBExTextpoolKey.Enabled = False
            btnMaintainBExTextpool.Enabled = False

            pnlPropertiesGlobalText.Visible = False
            pnlPropertiesLocalizedText.Visible = True
            pnlPropertiesReportText.Visible = False

            cmbTemplateKey_SelectedIndexChanged(Nothing, Nothing)
            Me.SetPropertiesMode(True)
        End If
    End Sub

    ''' <summary>
    ''' cmbBExTextpoolKey_SelectedIndexChanged has no Handles clause. It runs only through direct
    ''' calls like this one and from the Maintain button.
    ''' </summary>
    Private Sub rbnBExTextpool_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbnBExTextpool.CheckedChanged
        If rbnBExTextpool.Checked Then
            txtOrig.Visible = True
            txtDirect.Visible = False
            txtReportKey.Enabled = False
            txtReportName.Enabled = False
            btnRetrieve.Enabled = False
            cmbTemplateKey.Enabled = False
            btnChange.Enabled = False
            btnNew.Enabled = False
            btnSave.Enabled = False
            cmbBExTextpoolKey.Enabled = True
            btnMaintainBExTextpool.Enabled = True

            pnlPropertiesGlobalText.Visible = True
            pnlPropertiesLocalizedText.Visible = False
            pnlPropertiesReportText.Visible = False

            cmbBExTextpoolKey_SelectedIndexChanged(Nothing, Nothing)
            Me.SetPropertiesMode(True)
        End If
    End Sub

    ''' <summary>
    ''' Both layouts end at the same bottom edge: 285+240 and 205+320 both give 525. The text group
    ''' therefore only grows upward when the properties group is hidden.
    ''' </summary>
    Private Sub SetPropertiesMode(ByVal iYesNo As Boolean)
        grpProperties.Visible = iYesNo

        If iYesNo Then
            grpTextEdit.Height = 240
            grpTextEdit.Top = 285
        Else
            grpTextEdit.Height = 320
            grpTextEdit.Top = 205
        End If
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHelp.Click
        Message.MsgBox("No help for the wicked: WADdlgBIText")
    End Sub

    ''' <summary>
    ''' A pending template edit is offered for saving before the commit.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        txtOrig_Leave(Nothing, Nothing)
        GoNext()
    End Sub

    ''' <summary>
    ''' Cancel writes nothing to the XML, but rows already added to MyTextsArray stay.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub


    ''' <summary>
    ''' Loads iParentNode into a new dialog, shows it modally, and disposes it. Returns True only
    ''' for OK, in which case iParentNode has been rewritten in place. A root element with
    ''' islibitem="true" makes the combo list that library item's texts, selected by its "name"
    ''' attribute.
    ''' </summary>
    Public Shared Function Run(ByVal iDoc As xml.XmlDocument, _
                               ByRef cNode As xml.XmlElement, _
                               ByVal iParentNode As xml.XmlElement, _
                               ByVal iParentForm As Form, _
                               Optional ByVal iWizardMode As Boolean = False) As Boolean

        Dim f As New WADdlgBIText

        ' Wizard mode leaves only the report radio enabled. A button already checked by
        ' SetParentNode stays checked even though it is disabled.
        If iWizardMode Then
            f.rbnDirectText.Enabled = False
            f.rbnTemplateText.Enabled = False
            f.rbnBExTextpool.Enabled = False
        End If

        If (iDoc.DocumentElement Is Nothing) Then
            f.SetParentNode(iParentNode, Nothing)
        ElseIf iDoc.DocumentElement.GetAttribute("islibitem") = "true" Then
            f.SetParentNode(iParentNode, iDoc.DocumentElement.GetAttribute("name"))
        Else
            f.SetParentNode(iParentNode, Nothing)
        End If

        Dim returnValue As DialogResult = WADDialogStarter.ShowDialog(f, iParentForm)
        f.Dispose()
        If returnValue = DialogResult.OK Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' cText is plain text or a serialized bi:text element. On OK it is replaced by a serialized
    ''' bi:text whose inner text is a display summary. Without a document, a temporary bi root is
    ''' created so the elements have an owner.
    ''' </summary>
    Public Shared Function Run(ByVal iDoc As xml.XmlDocument, _
                               ByRef cText As String, _
                               ByVal iParentForm As Form, _
                               Optional ByVal iWizardMode As Boolean = False) As Boolean
        If iDoc Is Nothing Then
            iDoc = New BExXMLServices.BExXMLDoc
            CType(iDoc, BExXMLServices.BExXMLDoc).LoadXml("<bi:tmpdoc xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" />")
        End If

        Log.Debug.Assert(cText = String.Empty OrElse _
                         Not cText.StartsWith("<bi:attribute") OrElse cText.StartsWith("sapbwpa"), _
                         "No information provided", _
                         "")

        ' A detached CAPTION param acts as the parent for the inner Run. It is never added to
        ' iDoc.
        Dim fabricT As XmlElement = iDoc.CreateElement("bi", "param", BINamespaceManager.STR_NAMESPACE_BI)
        fabricT.SetAttribute("name", "CAPTION")
        Dim pt As XmlElement
        Dim serviceDoc As BExXMLServices.BExXMLDoc
        If Not cText = String.Empty Then
            serviceDoc = New BExXMLServices.BExXMLDoc
            ' Parse errors are swallowed, so any non-XML string becomes a literal. For example,
            ' "Sales" fails LoadXml and ends up as value="Sales". Well-formed XML that is not
            ' bi:text is also kept as a literal.
            Try
                serviceDoc.LoadXml(cText)
                If Not serviceDoc.DocumentElement Is Nothing AndAlso _
                   serviceDoc.DocumentElement.LocalName = "text" AndAlso _
                   serviceDoc.DocumentElement.NamespaceURI = BINamespaceManager.STR_NAMESPACE_BI Then
                    pt = serviceDoc.DocumentElement
                End If
            Catch ex As Exception
            End Try
        End If
        If Not pt Is Nothing Then
            ' ImportNode makes a deep copy owned by iDoc, which is required before it can become a
            ' child of fabricT.
            fabricT.AppendChild(fabricT.OwnerDocument.ImportNode(pt, True))
        Else
            fabricT.SetAttribute("value", cText)
        End If

        Dim rNode As XmlElement = Nothing
        If Run(iDoc, rNode, fabricT, iParentForm, iWizardMode) Then
            ' The result is read back from fabricT after the commit. It copies either the parent's
            ' value or every attribute of the single child.
            Dim nd As XmlElement = iDoc.CreateElement("bi", "text", BINamespaceManager.STR_NAMESPACE_BI)
            If fabricT.HasAttribute("value") Then
                nd.SetAttribute("value", WADHTMLEntities.ReplaceLineBreaksWithHTMLtags(fabricT.GetAttribute("value").Trim()))
            ElseIf fabricT.ChildNodes.Count = 1 Then
                For Each attr As XmlAttribute In fabricT.ChildNodes.Item(0).Attributes
                    nd.SetAttribute(attr.Name, attr.Value)
                Next
            Else
                Log.Trace.Fail("Could not retrive data from node!", "")
            End If

            ' The inner text is a summary such as "Text: {3}" for a local key, "Text: [KEY]" for a
            ' pool key, or "Text: (ZREP-001)" for program ZREP and key 001, using the default
            ' label.
            If nd.HasAttribute("value") Then
                nd.InnerText = WADHTMLEntities.ReplaceLineBreaksWithHTMLtags(fabricT.GetAttribute("value").Trim())
            ElseIf nd.HasAttribute("localkey") Then
                nd.InnerText = WADR3Text.WADText("736", "Text") + ": {" + nd.GetAttribute("localkey") + "}"
            ElseIf nd.HasAttribute("bextextkey") Then
                nd.InnerText = WADR3Text.WADText("736", "Text") + ": [" + nd.GetAttribute("bextextkey") + "]"
            ElseIf nd.HasAttribute("program") AndAlso _
                   nd.HasAttribute("key") Then
                nd.InnerText = WADR3Text.WADText("736", "Text") + ": (" + nd.GetAttribute("program") + "-" + nd.GetAttribute("key") + ")"
            Else
                Log.Trace.Fail("Unknown BI-text tag. Visualized value will eb set to default", "")
                nd.InnerText = WADR3Text.WADText("736", "Text") + ": " + nd.GetAttribute("value")
            End If
            cText = nd.OuterXml

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Offline or with no report name, only a status bar message is shown. A status of -1 shows a
    ''' message box, but the fetch is still attempted. If the sentinel comes back, an error is shown
    ''' and the preview is left unchanged.
    ''' </summary>
    Private Sub btnRetrieve_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRetrieve.Click
        If Not Communication.CommunicationFactory.Connected Then
            BExSBMgr.SetSBMessage(New BExSBMsg(BExSBMsg.EnumBEXSBState.Error, WADR3Text.cIMPOSSIBLENOTCON))
        Else
            If txtReportName.Text = String.Empty Then
                BExSBMgr.SetSBMessage(New BExSBMsg(BExSBMsg.EnumBEXSBState.Warning, WADR3Text.WADText("270", "Please specify an ABAP-Reportname")))
            Else
                If -1 = BExTexts.DetermineReportStatus(txtReportName.Text) Then
                    Message.MsgBox(WADR3Text.WADText("763", "The message could not be retrieved at the backend"))
                End If

                Dim text As String = _
                    BExTextPool.BWTextReport(txtReportName.Text, _
                                             txtReportKey.Text, _
                                             cNEVER, _
                                             New String() {})
                If (text = cNEVER) Then
                    BExSBMgr.SetSBMessage(New BExSBMsg(BExSBMsg.EnumBEXSBState.Error, _
                                                       WADR3Text.WADText(WADR3Text.cIMPOSSIBLENOTCON, _
                                                                                        "Text or key not present (in Language) ")))
                Else
                    txtOrig.Text = text
                    mOrigTextIsValid = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The mode is read from btnSave.Visible, because SetOrigInput shows exactly one of Save and
    ''' Edit.
    ''' </summary>
    Private Sub btnChange_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnChange.Click
        If btnSave.Visible Then
            SetOrigInput(False)
        Else
            SetOrigInput(True)

            txtOrig.Focus()
        End If
    End Sub

    ''' <summary>
    ''' A pending edit is offered for saving first. GenerateNewKey has already added an empty row in
    ''' the current language, so selecting the key finds it. The box is then reopened for typing.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click
        txtOrig_Leave(Nothing, Nothing)
        Dim newkey As String = Me.GenerateNewKey()
        cmbTemplateKey.SelectedKey = newkey
        Log.Debug.Assert(cmbTemplateKey.SelectedKey = newkey, "New Row was not correctly created!", "")

        SetOrigInput(True)
        txtOrig.Focus()

    End Sub

    ''' <summary>
    ''' Placeholder text is never stored; clicking Save just leaves edit mode. Otherwise the row for
    ''' this key and language is found or created, and its text and display column are set. For
    ''' example, key "4" with "a" CRLF "b" displays "4: a b".
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        If txtOrig.Text.StartsWith("%NO_TRANS%") Then
            SetOrigInput(False)
            Exit Sub
        End If
        Dim rw As WADTmplLocalTexts.LOCALTEXTRow = CType(BExCommonData.SelectSingleRow(MyTextsArray, "KEY='" & cmbTemplateKey.SelectedKey & "' AND LANG='" & LangConversion.Convert2to1(WADStatics.CurrentISOLang) & "'"), WADTmplLocalTexts.LOCALTEXTRow)
        If rw Is Nothing Then 'there are cases where we are translaing to a new language 
            ' The text argument here is replaced two lines below, and the display column is also
            ' set again there.
            rw = MyTextsArray.AddLOCALTEXTRow(cmbTemplateKey.SelectedKey, LangConversion.Convert2to1(WADStatics.CurrentISOLang), txtDirect.Text, cmbTemplateKey.SelectedKey & ": " & txtOrig.Text.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " "))
        End If
        rw._TEXT = txtOrig.Text
        rw.KEY_N_TEXT = cmbTemplateKey.SelectedKey & ": " & txtOrig.Text.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")
        ' Accepting changes marks the rows unchanged right after editing.
        rw.AcceptChanges()
        rw.Table.AcceptChanges()

        ' The combo is rebuilt so the new display text appears. The row is then reselected by key,
        ' because rebinding resets the selection.
        UpdateComboBoxWithActualTexts()
        cmbTemplateKey.SelectedKey = rw.KEY
        SetOrigInput(False)

    End Sub

    Private mInitializingComboBox As Boolean = False

    Private Sub cmbTemplateKey_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbTemplateKey.SelectedIndexChanged
        ' Returns while UpdateComboBoxWithActualTexts swaps the data source.
        If mInitializingComboBox Then
            Exit Sub
        End If
        ' The lookup uses the one-character language code, matching the LANG column.
        Dim rw As WADTmplLocalTexts.LOCALTEXTRow = CType(BExCommonData.SelectSingleRow(MyTextsArray, "KEY='" & cmbTemplateKey.SelectedKey & "' AND LANG='" & LangConversion.Convert2to1(WADStatics.CurrentISOLang) & "'"), WADTmplLocalTexts.LOCALTEXTRow)
        If rw Is Nothing Then
            ' No row exists for the selected key in the current language. If the key is not empty
            ' and has no row in any language, the preview is cleared.
            'can happen if we press on new!

            If Not cmbTemplateKey.SelectedKey = String.Empty AndAlso CType(BExCommonData.SelectSingleRow(MyTextsArray, "KEY='" & cmbTemplateKey.SelectedKey & "'"), WADTmplLocalTexts.LOCALTEXTRow) Is Nothing Then
                Log.Debug.Fail("wow. the text is not in the list!", "")
                txtOrig.Text = ""
                Exit Sub
            End If
            ' Here the key exists in another language. The preview lists each language's text
            ' under the %NO_TRANS% prefix, and the flag and edit mode are left as they were. With
            ' an empty key nothing changes.
            Dim novalue As String = ""
            novalue &= "%NO_TRANS% " & WADR3Text.WADText("X11", "Translation in this language Missing! Keep the prefix if you do not want to translate it!")
            For Each tt As WADTmplLocalTexts.LOCALTEXTRow In MyTextsArray
                If tt.KEY = cmbTemplateKey.SelectedKey Then
                    novalue &= vbCrLf & LangConversion.Convert1to2(tt.LANG) & ": " & tt._TEXT
                End If
            Next
            If Not (cmbTemplateKey.SelectedKey = String.Empty) Then
                txtOrig.Text = novalue
                Exit Sub
            End If

        Else
            ' A row in the current language is shown read-only and marked valid for CommitNode.
            txtOrig.Text = rw._TEXT
            mOrigTextIsValid = True
            SetOrigInput(False)
        End If
    End Sub
    Private Sub cmbBExTextpoolKey_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Pool rows are matched on LANGU with the two-letter ISO code as is, unlike template rows.
        ' A missing row shows a placeholder and leaves the flag unchanged.
        Dim row As BExTextsServices.dtsBExTextPoolTexts.DTABEXTEXTPOOLRow = CType(BExCommonData.SelectSingleRow(BExTextsServices.BExdlgTextpoolMaintenance.DTABEXTexts, "KEY='" & cmbBExTextpoolKey.Text & "' AND LANGU='" & WADStatics.CurrentISOLang & "'"), BExTextsServices.dtsBExTextPoolTexts.DTABEXTEXTPOOLRow)
        If row Is Nothing Then
            'can happen if we press on new!
            txtOrig.Text = "%NO_TRANS% " & WADR3Text.WADText("X23", "Translation in this language Missing!")
        Else
            txtOrig.Text = row.TEXT
            mOrigTextIsValid = True
        End If
        SetOrigInput(False)
        cmbBExTextpoolKey.RegSetValue()
    End Sub

    ''' <summary>
    ''' Scans keys "1" to "999" for the first with no row in any language. For example, with 1, 2
    ''' and 4 present it returns "3". It adds an empty current-language row displayed as "3 :" and
    ''' rebuilds the combo. If all keys are taken it warns and returns "XXX".
    ''' </summary>
    Private Function GenerateNewKey() As String
        For newkey As Integer = 1 To 999
            If CType(BExCommonData.SelectSingleRow(MyTextsArray, "KEY='" & newkey.ToString & "'"), WADTmplLocalTexts.LOCALTEXTRow) Is Nothing Then
                Dim row As DataRow = MyTextsArray.AddLOCALTEXTRow(newkey.ToString, LangConversion.Convert2to1(WADStatics.CurrentISOLang), "", newkey.ToString & " :")
                row.AcceptChanges()
                row.Table.AcceptChanges()
                UpdateComboBoxWithActualTexts()
                Return newkey.ToString
            End If
        Next
        Message.MsgBox("Key Space Exhausted, beginning to overwrite entries!!!") 'will never happen 
        Return "XXX"
    End Function
    ''' <summary>
    ''' True makes txtOrig editable with a white background and shows Save. False makes it read-only
    ''' with an inactive-caption background and shows Edit instead.
    ''' </summary>
    Private Sub SetOrigInput(ByVal iState As Boolean)
        If (iState) Then
            txtOrig.AccessibleName = ""
            grpTextEdit.Text = WADR3Text.WADText("981", "Current Text Input")
            btnChange.Visible = False
            btnSave.Visible = True
            txtOrig.BackColor = System.Drawing.Color.White
            txtOrig.Cursor = System.Windows.Forms.Cursors.IBeam
            txtOrig.ReadOnly = False
        Else
            txtOrig.AccessibleName = WADR3Text.WADText("982", "read only")
            grpTextEdit.Text = WADR3Text.WADText("979", "Current Text Preview")
            btnSave.Visible = False
            btnChange.Visible = True
            txtOrig.BackColor = System.Drawing.SystemColors.InactiveCaption
            txtOrig.Cursor = System.Windows.Forms.Cursors.Arrow
            txtOrig.ReadOnly = True
        End If
    End Sub

    ''' <summary>
    ''' Opens global pool maintenance. A non-empty returned key is put into the combo, and the
    ''' preview is refreshed by a direct handler call.
    ''' </summary>
    Private Sub btnMaintainBExTextpool_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMaintainBExTextpool.Click
        Dim tempSel As String = BExdlgTextpoolMaintenance.MaintainBExTextpool(Me)
        If tempSel <> String.Empty Then
            cmbBExTextpoolKey.Text = tempSel
            cmbBExTextpoolKey_SelectedIndexChanged(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Guards txtOrig_Leave, since its message box can trigger focus changes while it is open.
    ''' </summary>
    Private mLeaveProcessing As Boolean = False
    ''' <summary>
    ''' Has no Handles clause; OK and New call it. It prompts only while a template text is being
    ''' edited. Any answer other than Yes just focuses Save. OK then still commits the key, and the
    ''' typed text reaches only the element's inner text, and only if the flag is set.
    ''' </summary>
    Private Sub txtOrig_Leave(ByVal sender As Object, ByVal e As EventArgs)
        If Not rbnTemplateText.Checked Then
            Exit Sub 'only the template texts needs to be saved.
        End If
        If txtOrig.ReadOnly Then
            Exit Sub 'no edit is ongoing
        End If
        If mLeaveProcessing Then
            Exit Sub 'this is not rentrant!
        End If
        mLeaveProcessing = True
        Dim tmyres As MsgBoxResult = Message.MsgBox("Save the text changes?", MsgBoxStyle.YesNo)
        If tmyres = MsgBoxResult.Yes Then
            Me.btnSave_Click(Nothing, Nothing)
        ElseIf tmyres = MsgBoxResult.No Then
            btnSave.Focus()
        ElseIf tmyres = MsgBoxResult.Abort Then
            btnSave.Focus()
        Else
            Log.Trace.Fail("Wrong Msg Answer", "")
            btnSave.Focus()
        End If
        mLeaveProcessing = False
    End Sub

End Class
