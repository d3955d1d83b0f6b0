Imports com.sap.bi.et.common.appl
Imports com.sap.bi.et.common.BExXMLServices
Imports com.sap.bi.et.wad.wadconst

Public Class WADdlgEscaped

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem Aufruf von InitializeComponent() hinzu

    End Sub

    ''' <summary>
    ''' Shows the dialog modally. iParentNode must not be Nothing, and cNode must be given,
    ''' because the edited text is written into its value attribute. Returns True only when the
    ''' user confirms with OK. cPreviousNode supplies the fallback value.
    ''' </summary>
    Public Overloads Shared Function Run(ByVal iDoc As Xml.XmlDocument, ByRef cNode As Xml.XmlElement, ByRef iParentNode As Xml.XmlElement, ByVal iParentForm As Windows.Forms.Form,
                                         ByVal cPreviousNode As Xml.XmlElement) As Boolean

        Dim _dlg As WADdlgEscaped

        _dlg = New WADdlgEscaped
        Log.Debug.Assert((Not iParentNode Is Nothing), "No information provided", "")

        _dlg.ParentNode = iParentNode          ' the node where I shall look for the <bi:text>

        If cNode Is Nothing Then
            Log.Debug.Fail("no node provided, where shall I put the result?!?", "")
        Else
            _dlg.Node = cNode
        End If

        If Not cPreviousNode Is Nothing Then
            _dlg.PreviousNode = cPreviousNode
        End If

        ' On OK the dialog has already written the value into Node, so nothing is left to do
        ' here.
        If WADDialogStarter.ShowDialog(_dlg, iParentForm, Nothing, Nothing) = Windows.Forms.DialogResult.OK Then

            'do nothing here, the dialog does its job all by themselves
            Run = True
        Else
            'the selector Has it's own way to tell me that it ended without a selection
            Run = False
        End If
        _dlg.Dispose()
    End Function

    Private Sub WADdlgEscaped_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim astring As String
        Dim iprev As String

        btnOK.Text = WADR3Text.cOK
        btnHelp.Text = WADR3Text.cHELP
        btnCancel.Text = WADR3Text.cCANCEL
        btnCreateWithWizard.Text = WADR3Text.WADText("037", "Create with Wizard")

        grpTextEdit.Text = WADR3Text.WADText("D00", "Script")
        txtTopDescription.Text = WADR3Text.WADText("D01", "Edit the script text and confirm your changes or cancel. You can also paste code into the control.")
        txtTopName.Text = WADR3Text.WADText("D02", "Edit Script")

        Me.Text = WADR3Text.WADText("D03", "Script Editing")

        astring = Node.GetAttribute("value")
        If Not astring Is Nothing Then
            ContentUnescaped = Unescape(astring)
        Else
            Node.SetAttribute("value", "")
            ContentUnescaped = ""
        End If

        If Not PreviousNode Is Nothing Then
            iprev = PreviousNode.GetAttribute("value")
        End If

        ' The previous value is used only when the current value is empty. A non-empty current
        ' value always wins.
        If (ContentEscaped = "") And (iprev <> "") Then
            ContentUnescaped = Unescape(iprev)
        End If

        SetInputContent(ContentUnescaped)

    End Sub

    Private mContentUnescaped As String
    Private mPreviousNode As Xml.XmlElement
    Private pNode As Xml.XmlElement
    Private mParentNode As Xml.XmlElement


    ' Property to store and retrieve the script string. It's stored un-escaped but 
    ' only the escaped version may pass through a get because the internal unescaped
    ' representation might be a language safely stored on the server or....
    Private ReadOnly Property ContentEscaped As String
        Get
            ' All reads meant for storage go through Escape, so the node never receives the
            ' internal unescaped form directly.
            Return Escape(mContentUnescaped)
        End Get
    End Property

    ' Property for unescaped store and retrieve. Not sure we need this at this time so
    ' we hide it.
    Private Property ContentUnescaped As String
        Get
            Return mContentUnescaped
        End Get
        Set(value As String)
            mContentUnescaped = value
        End Set
    End Property

    ' Property to store and retrieve the param node that stores the script string in
    ' plain ASP/ECMAScript form. It must contain the dot-escaped string.
    Private Property Node As Xml.XmlElement
        Get
            Dim _nodes As Xml.XmlNodeList
            Dim _objectNode As Xml.XmlElement
            Dim _node As Xml.XmlNode

            If pNode Is Nothing Then
                Log.Debug.Fail("NIY", "")
                _nodes = ParentNode.GetElementsByTagName("bi:param")
                For Each _node In _nodes
                    If TypeOf _node Is Xml.XmlElement Then
                        _objectNode = CType(_node, Xml.XmlElement)
                        _objectNode.GetAttribute("name").ToUpper.Equals("")
                    End If
                Next
                Return pNode
            Else
                Return pNode
            End If
        End Get
        Set(value As Xml.XmlElement)
            pNode = value
        End Set
    End Property

    ' Property to store and retrieve the param node that stores the script string in
    ' plain ASP/ECMAScript form. It must contain the dot-escaped string.
    Private Property PreviousNode As Xml.XmlElement
        Get
            Dim _nodes As Xml.XmlNodeList
            Dim _objectNode As Xml.XmlElement
            Dim _node As Xml.XmlNode

            If mPreviousNode Is Nothing Then
                Log.Debug.Fail("NIY", "")
                _nodes = ParentNode.GetElementsByTagName("bi:param")
                For Each _node In _nodes
                    If TypeOf _node Is Xml.XmlElement Then
                        _objectNode = CType(_node, Xml.XmlElement)
                        _objectNode.GetAttribute("name").ToUpper.Equals("")
                    End If
                Next
                Return mPreviousNode
            Else
                Return mPreviousNode
            End If
        End Get
        Set(value As Xml.XmlElement)
            mPreviousNode = value
        End Set
    End Property

    ' Property to store and retrieve the parent node in the xml tree.
    Private Property ParentNode As Xml.XmlElement
        Get
            Return mParentNode
        End Get
        Set(value As Xml.XmlElement)
            mParentNode = value
        End Set
    End Property

    ' local method that moves the local text content into the node by first escaping
    ' it (turning angle brackets into dots e.g.)
    Private Sub CommitNode()
        ContentUnescaped = txtContent.Text
        ' The text box is copied into the unescaped store first, then written out through
        ' Escape. Node only ever receives the escaped form.
        Node.SetAttribute("value", ContentEscaped)
    End Sub

    Private Shared Function Escape(ByVal iString As String) As String
        Return iString
    End Function

    Private Shared Function Unescape(ByVal iString As String) As String
        Return iString
    End Function


    ''' <summary>
    ''' This makes txtOrig editable and white, and loads the text into txtContent, which is the
    ''' box that CommitNode reads back.
    ''' </summary>
    Private Sub SetInputContent(iString As String)
        txtOrig.AccessibleName = ""
        txtOrig.BackColor = System.Drawing.Color.White
        txtOrig.Cursor = Cursors.IBeam
        txtOrig.ReadOnly = False

        txtContent.Text = iString
    End Sub


    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Message.MsgBox("No help for the wicked: WADdlgBIText", MsgBoxStyle.OkOnly, Nothing)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' Node is written only here. Cancel leaves the value attribute as it was loaded.
        CommitNode()

        Me.DialogResult = DialogResult.OK

        Me.Hide()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub btnCreateWithWizard_Click(sender As Object, e As EventArgs) Handles btnCreateWithWizard.Click
        CreateWithWizard()
    End Sub

    Private Sub txtContent_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtContent.KeyPress
        ' Ctrl+A arrives as character 1, and a multiline TextBox does not select all on its
        ' own. Handled stops the control character from being processed further.
        If e.KeyChar = Convert.ToChar(1) Then
            CType(sender, TextBox).SelectAll()
            e.Handled = True
        End If
    End Sub

    Sub CreateWithWizard()
        Dim currentPos As Integer
        Dim wizardResult As WADdlgCommandSequence.EnumCommandEditResult
        Dim cmdstring As String

        Dim iDoc As Xml.XmlDocument
        Dim commandNode As Xml.XmlElement

        ' Do we have a selection to replace?
        currentPos = txtContent.SelectionStart
        ' A caret at position 0 counts as "no position", so the command is appended. For
        ' example, with text "abc" and the caret at 0, the insert goes at 3, so nothing can be
        ' inserted in front of existing text this way.
        If currentPos = 0 Then
            currentPos = txtContent.Text.Length
        End If

        ' create and empty CommandSequence element with bisp
        ' we should try to never admit this element as child node to 'Node', otherwise
        ' we might face ugly stylesheet conflicts, problems with DND, etc, etc
        ' regularily, we only want to have command elements as children of 'Node'
        ' However, it might be OK to wrap a sequence into Node, as long as we
        ' eliminate it in the end

        ' call the WADdlgCommandSequence with the Node
        ' this of course can create a dialogue with more than one level
        ' the dialogue might open multiple windows if it wants to, this are modal child windows
        iDoc = New BExXMLDoc()
        iDoc.LoadXml("<?xml version=""1.0"" encoding=""UTF-8""?><bi:param name=""INSTRUCTION"" xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""/>")
        commandNode = iDoc.DocumentElement
        ' The wizard works on Node itself, so the command elements it creates end up under
        ' Node. Once they have been turned into text, they are removed below so that only the
        ' script string stays in the value attribute.
        commandNode = Node
        wizardResult = WADdlgCommandSequence.Run(commandNode, Me, Nothing)
        If wizardResult.Equals(WADdlgCommandSequence.EnumCommandEditResult.Finished) Then
            ' if we want to display the resulting command we parse out the command string
            ' this is actually not very likely to be so....
            ' in the opposite situation we send only the command sequence node to the 
            ' escaped parser...
            '
            cmdstring = ProcessCommandList(commandNode)

            If Not cmdstring.Equals(String.Empty) Then
                cmdstring = CleanResultString(cmdstring)
            End If

            Dim _old = txtContent.Text
            ' The text is split at the caret and the command goes in between. For example,
            ' "abcd" at 2 gives "ab" + cmd + "cd". Selected text is kept, not replaced.
            Dim _left = _old.Substring(0, currentPos)
            Dim _right = _old.Substring(currentPos, _old.Length - currentPos)

            txtContent.Text = _left & cmdstring & _right

            Dim _nodes As Xml.XmlNodeList
            Dim _node As Xml.XmlNode
            Dim _e As Xml.XmlElement
            _nodes = Node.ChildNodes
            Dim _list As New ArrayList
            For Each _node In _nodes
                _list.Add(_node)
            Next
            ' Copy the children into a list first, because ChildNodes is live and removing
            ' from it while looping over it would skip the sibling after each removed element.
            For Each _node In _list
                If TypeOf _node Is Xml.XmlElement Then
                    _e = CType(_node, Xml.XmlElement)
                    ' This is a lowercase prefix match, so any element whose name starts with
                    ' bi:command is removed, not only bi:command itself.
                    If _e.Name.ToLower.StartsWith("bi:command") Then
                        _e.ParentNode.RemoveChild(_e)
                    End If
                End If
            Next

        Else
            ' Only Finished and Cancel are expected. Any other result triggers a debug failure
            ' and leaves the text unchanged.
            If Not wizardResult.Equals(WADdlgCommandSequence.EnumCommandEditResult.Cancel) Then
                Log.Debug.Fail("what the heck is this result meant to mean? ", "")
            End If
        End If

    End Sub

    Private Function CleanResultString(ByVal iString As String) As String
        Dim _i As Integer

        ' Everything up to and including the first '>' is dropped. For example, "<?xml
        ' version=""1.0""?><x/>" becomes "<x/>", so no XML declaration lands in the middle of
        ' the script.
        If iString.StartsWith("<?xml version=") Then
            _i = iString.IndexOf(">"c)
            CleanResultString = iString.Substring(_i + 1, iString.Length - (_i + 1))
        Else
            CleanResultString = iString
        End If
    End Function

    ''' <summary>
    ''' The element is reparsed into a separate document, so the transformation runs on a copy
    ''' and never touches Node. It uses the Command2Javascript rule, and the result is read back
    ''' as a string.
    ''' </summary>
    Function ProcessCommandList(ByRef iXmlElement As Xml.XmlElement) As String
        Dim workdoc As New BExXMLDoc()
        ' we do just create the xml doc from the children of the node
        ' this can cause damages in the future

        workdoc.LoadXml(iXmlElement.OuterXml)

        If Not workdoc Is Nothing Then
            'just a simple transformation
            ProcessCommandList = workdoc.TransformByRuleNONXML(rules.Command2Javascript.rule, Nothing).ToHTMLString
        Else
            ProcessCommandList = ""
        End If
    End Function ' ProcessCommandList

End Class
