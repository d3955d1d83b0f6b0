' Lets the user set a resource identifier on an XML element as a direct URL, a MIME repository
' path or a command sequence. SetParentNode reads the element's "value" attribute or its
' bi:command descendant to preset the controls. On OK, CommitNode writes the choice back into that
' same element, and the command editor changes its children in place. The string overload of Run
' wraps a plain or XML string in a temporary bi:param element, runs the dialog on it and turns the
' result back into a string.
Option Explicit On 

Imports com.sap.bi.et.wad.ui.Forms
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.info
Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.BExXMLServices
Imports com.sap.bi.et.common.BExControls
Imports com.sap.bi.et.common.appl
Public Class WADdlgBIURN
    Inherits com.sap.bi.et.wad.ui.Forms.Form

    Private Enum BIURNType
        DIRECT = 1
        CMD = 2
        MIME = 3
    End Enum


    Private Sub WADdlgBIURN_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = WADR3Text.WADText("A13", "Uniform Resource Identifier Selector")
        Me.txtTopName.Text = WADR3Text.WADText("A14", "Select Uniform Resource Identifier (URI)")
        Me.txtTopDescription.Text = WADR3Text.WADText("A15", "Type the Uniform Resource Identifier for the resource.") & " " & WADR3Text.WADText("A16", "You can choose between Uniform Resource Locator (URL) and Mime Repository Resource.")

        Me.grpType.Text = WADR3Text.WADText("A31", "Identifier Type")

        Me.rbnURL.Text = WADR3Text.WADText("A17", "Uniform Resource Locator (URL)")
        Me.rbnMime.Text = WADR3Text.WADText("A18", "Mime Repository Resource")
        Me.rbnCommand.Text = WADR3Text.WADText("035", "Command")
        Me.btnEditCommand.ImageList = BExSharedImageList.SmallImageList
        Me.btnEditCommand.ImageIndex = Resources.WADImages.IconIndex_bicommand
        Me.btnEditCommand.Text = ""
        Me.txtCommand.Text = ""

        ' When Backend.isMinimumSP12 is False, only the browse button is hidden; a MIME path can
        ' still be typed into txtMime.
        If Backend.isMinimumSP12 = False Then
            Me.btnMimeSelect.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' A bi:command descendant takes precedence and selects Command mode. Otherwise the "value"
    ''' attribute decides: empty or "%NV%" gives an empty URL, a value starting with "bwmimerep:" in
    ''' any case selects Mime, and any other value selects URL.
    ''' </summary>
    Public Sub SetParentNode(ByVal iParentNode As System.Xml.XmlElement)
        Me.mParentNode = iParentNode
        Dim nl As System.Xml.XmlNodeList

        ' init controls
        nl = mParentNode.SelectNodes(".//bi:command", BINamespaceManager.xmlnsmgr)

        Log.Debug.Assert((nl Is Nothing) OrElse nl.Count = 0 OrElse nl.Count > 1, "No information provided", "")

        If nl Is Nothing OrElse nl.Count = 0 Then
            If (mParentNode.GetAttribute("value") <> String.Empty AndAlso mParentNode.GetAttribute("value") <> "%NV%") Then
                Dim urn As String = mParentNode.GetAttribute("value")
                If Not urn.ToLower.StartsWith("bwmimerep:") Then
                    Me.rbnURL.Checked = True
                    Me.txtURLDirect.Text = urn
                Else
                    Me.rbnMime.Checked = True
                    Me.txtMime.Text = urn.Substring(urn.ToLower.IndexOf("bwmimerep:"))
                End If
            Else
                Me.rbnURL.Checked = True
                Me.txtURLDirect.Text = ""
                Me.txtMime.Text = ""
            End If
        Else
            Dim cNode As System.Xml.XmlElement
            cNode = DirectCast(nl.Item(0), System.Xml.XmlElement)

            If cNode.HasAttribute("type") Then
                Me.rbnCommand.Checked = True
                Me.txtCommand.Text = cNode.GetAttribute("type")
            End If
        End If

    End Sub

    ''' <summary>
    ''' The element being edited. It is read here, written by CommitNode and changed in place by the
    ''' command sequence editor, so the caller sees all edits through its own reference.
    ''' </summary>
    Private mParentNode As System.Xml.XmlElement
    Private Property ParentNode() As System.Xml.XmlElement
        Get
            Return mParentNode
        End Get
        Set(ByVal Value As System.Xml.XmlElement)
            If Not Value Is Nothing Then Log.Trace.Assert(Value.LocalName = "command", "No information provided")
            mParentNode = Value
        End Set
    End Property

    ''' <summary>
    ''' Commits before setting OK, so the caller reads the updated element. Hide, not Close, leaves
    ''' disposal to the Using block in Run.
    ''' </summary>
    Private Sub GoNext()

        CommitNode()

        Me.DialogResult = DialogResult.OK
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Derived from whichever radio button is checked; if none is checked it asserts and falls back
    ''' to DIRECT.
    ''' </summary>
    Private ReadOnly Property mType() As BIURNType
        Get
            If Me.rbnURL.Checked Then
                Return BIURNType.DIRECT
            ElseIf Me.rbnMime.Checked Then
                Return BIURNType.MIME
            ElseIf Me.rbnCommand.Checked Then
                Return BIURNType.CMD
            Else
                Log.Trace.Assert(False, "Never")
                Return BIURNType.DIRECT
            End If
        End Get
    End Property
    ''' <summary>
    ''' Only OK reaches this, so Cancel leaves the element untouched. URL and Mime remove all child
    ''' elements, so a stale command never survives. Command stores "%NV%" and keeps the children
    ''' written by the command editor.
    ''' </summary>
    Private Sub CommitNode()
        Select Case mType
            Case BIURNType.DIRECT
                If Me.txtURLDirect.Text = "" Then
                    mParentNode.SetAttribute("value", "%NV%")
                Else
                    mParentNode.SetAttribute("value", Me.txtURLDirect.Text)
                End If
                BExXMLServices.BExXMLShared.removeAllChildren(mParentNode)
                Return
            Case BIURNType.MIME
                mParentNode.SetAttribute("value", Me.txtMime.Text)
                BExXMLServices.BExXMLShared.removeAllChildren(mParentNode)
                Return
            Case BIURNType.CMD
                mParentNode.SetAttribute("value", "%NV%")
                Return
            Case Else
                Log.Trace.Assert(False, "UNKNOWN URN TYPE!")
        End Select
    End Sub

    ''' <summary>
    ''' Command may be checked alongside the others, so each handler clears the other choice itself
    ''' and enables only its own input.
    ''' </summary>
    Private Sub rbnURL_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnURL.CheckedChanged
        If Me.rbnURL.Checked Then
            Me.rbnCommand.Checked = False
            Me.txtURLDirect.Enabled = True
        Else
            Me.txtURLDirect.Enabled = False
        End If
    End Sub

    Private Sub rbnMime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnMime.CheckedChanged
        If Me.rbnMime.Checked Then
            Me.rbnCommand.Checked = False
            Me.txtMime.Enabled = True
        Else
            Me.txtMime.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Unchecking URL and Mime runs their handlers, which disable txtURLDirect and txtMime.
    ''' </summary>
    Private Sub rbnCommand_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnCommand.CheckedChanged
        If Me.rbnCommand.Checked Then
            Me.rbnURL.Checked = False
            Me.rbnMime.Checked = False
            Me.txtCommand.Enabled = True
            Me.btnEditCommand.Enabled = True
        Else
            Me.txtCommand.Enabled = False
            Me.btnEditCommand.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' The editor works directly on mParentNode. A FinishedContinue result is treated as unexpected
    ''' here.
    ''' </summary>
    Private Sub btnEditCommand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditCommand.Click
        Dim rc As WADdlgCommandSequence.EnumCommandEditResult = WADdlgCommandSequence.Run(mParentNode, Me, Nothing)
        Select Case rc
            Case WADdlgCommandSequence.EnumCommandEditResult.FinishedContinue
                Log.Trace.Assert(False, "Strange")
        End Select
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        MsgBox("No help for the wicked : WADdlgBIURN")
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.GoNext()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub


    ' Run modle with modal window
    Public Shared Function Run(ByVal iDoc As System.Xml.XmlDocument, ByRef cNode As System.Xml.XmlElement, ByVal iParentNode As System.Xml.XmlElement, ByVal iParentForm As System.Windows.Forms.Form) As Boolean

        ' Returns True only when the dialog closes with OK. Using disposes the hidden form after
        ' ShowDialog returns.
        Using dlg As New WADdlgBIURN()

            dlg.SetParentNode(iParentNode)

            If WADDialogStarter.ShowDialog(dlg, iParentForm, Nothing, Nothing) = System.Windows.Forms.DialogResult.OK Then
                Return True
            Else
                Return False
            End If
        End Using

    End Function

    Public Shared Function Run(ByVal iDoc As System.Xml.XmlDocument, ByRef cURNText As String, ByVal iParentForm As System.Windows.Forms.Form) As Boolean
        ' Without a caller document, a temporary one declaring the bi namespace is created so a bi
        ' element can be built.
        If iDoc Is Nothing Then
            iDoc = New BExXMLDoc
            iDoc.LoadXml("<bi:tmpdoc xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" />")
        End If

        Log.Debug.Assert(cURNText = String.Empty OrElse (Not cURNText.StartsWith("<bi:attribute") AndAlso Not cURNText.StartsWith("sapbwpa")), "No information provided", "")


        Dim tmpParam As System.Xml.XmlElement
        ' Created in iDoc but never inserted into its tree, so the caller's document is not
        ' changed.
        tmpParam = iDoc.CreateElement("bi", "param", "http://xml.sap.com/2005/01/bi/wad/bisp")
        tmpParam.SetAttribute("name", "CAPTION")

        Dim tmpValue As System.Xml.XmlElement
        If cURNText <> String.Empty Then
            Dim bidoc As BExXMLDoc
            bidoc = New BExXMLDoc
            Try
                bidoc.LoadXml(cURNText)
                If Not (bidoc.DocumentElement Is Nothing) AndAlso bidoc.DocumentElement.LocalName = "text" AndAlso bidoc.DocumentElement.NamespaceURI = "http://xml.sap.com/2005/01/bi/wad/bisp" Then
                    tmpValue = bidoc.DocumentElement
                End If
            Catch ex As Exception
                ' nop;
            End Try
        End If
        If Not (tmpValue Is Nothing) Then
            ' ImportNode makes a deep copy because tmpValue belongs to the separate parse
            ' document.
            tmpParam.AppendChild(tmpParam.OwnerDocument.ImportNode(tmpValue, True))
        Else
            tmpParam.SetAttribute("value", cURNText)
        End If

        ' start the zillions of dialogs
        If WADdlgBIURN.Run(iDoc, Nothing, tmpParam, iParentForm) Then
            ' A real value wins. Otherwise the first child element is returned as XML, e.g. a
            ' bi:command after Command mode; with an empty URL, CommitNode wrote "%NV%" and
            ' removed all children, so the result is "".
            If tmpParam.HasAttribute("value") AndAlso tmpParam.GetAttribute("value") <> String.Empty AndAlso tmpParam.GetAttribute("value") <> "%NV%" Then
                cURNText = tmpParam.GetAttribute("value")
            Else
                tmpValue = BExXMLShared.getFirstElementChildNode(tmpParam)
                If tmpValue Is Nothing Then
                    cURNText = ""
                Else
                    cURNText = tmpValue.OuterXml
                End If
            End If
            Return True
        Else
            Return False
        End If

    End Function

    Private Sub btnMimeSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMimeSelect.Click
        Dim MimePath As String = Me.txtMime.Text
        ' Text without this prefix (case-insensitive) restarts browsing at the root, which ends up
        ' as "/sap/bw/".
        If Not MimePath.ToLower.StartsWith("bwmimerep:///sap/bw/".ToLower) Then
            MimePath = "bwmimerep:///sap/bw/"
        End If
        MimePath = MimePath.Replace("\", "/")

        ' Convert BWMIMEREP:///sap/bw/mime
        '                    BWMIMEREP:///sap/bw
        '* Fix to #392089
        If MimePath.ToLower.StartsWith("bwmimerep:///sap/bw/mime") Then MimePath = "bwmimerep:///sap/bw" & MimePath.Substring("bwmimerep:///sap/bw/mime".Length)
        ' Strips the scheme and its three slashes, then restores one leading slash.
        If MimePath.ToLower.StartsWith("bwmimerep:///") Then MimePath = "/" & MimePath.Substring("bwmimerep:///".Length)

        Dim oSelectForm As New com.sap.bi.et.common.BexMime.Browser
        oSelectForm.Path = MimePath

        If WADDialogStarter.ShowDialog(oSelectForm, Nothing, Nothing, Nothing) = DialogResult.OK Then
            ' if there is an image selected then take it
            Dim oImage As com.sap.bi.et.common.BexMime.Services.BExMimeFile = oSelectForm.SelectedImage
            oImage.DumpImageToFile(BExFileServices.GetTempPathFN() & "bw/MIME")

            Me.txtMime.Text = "bwmimerep://" & oImage.FullMimePath

        End If
    End Sub
End Class
