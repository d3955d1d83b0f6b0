Option Explicit On

Imports System.ComponentModel

Imports System.Xml
Imports System.Text.RegularExpressions

Imports com.sap.bi.et.common.appl
Imports com.sap.bi.et.wad.ui.Forms

Imports com.sap.bi.et.wad.wadconst

Public Partial Class WADdlgFunctionName
    Inherits com.sap.bi.et.wad.ui.Forms.Form
    Private mNode As XmlElement
    Private mParentNode As XmlElement

    Public Sub New()
        MyBase.New()
        'Dieser Aufruf ist für den Windows Form-Designer notwendig.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Returns True only when the dialog ends with OK. The choice is written into the "value"
    ''' attribute of cNode itself, so Cancel leaves that attribute as it was.
    ''' </summary>
    Public Overloads Shared Function Run(ByVal iDoc As xmlDocument, _
                               ByRef cNode As Xml.xmlElement, _
                               ByRef iParentNode As xmlElement, _
                               ByVal iParentForm As System.Windows.Forms.Form) As Boolean
        Dim Result As Boolean
        Dim vDialog As New WADdlgFunctionName
        Log.Debug.Assert(iParentNode IsNot Nothing, "No information provided", "")
        vDialog.ParentNode = iParentNode
        If cnode Is Nothing Then
            Log.Debug.Fail("no node provided, where shall I put the result?!?", "")
        Else
            vDialog.Node = cNode
        End If
        If WADDialogStarter.ShowDialog(vDialog, iParentForm, Nothing, Nothing) = System.Windows.Forms.DialogResult.OK Then
            Result = True
        Else
            Result = False
        End If
        vDialog.Dispose()
        Return (Result)
    End Function

    ''' <summary>
    ''' FillDropdown must run before SetInputContent. Binding the DataSource selects the first item
    ''' and overwrites the text, so the stored value has to be set afterwards or it would be
    ''' replaced.
    ''' </summary>
    Private Sub WADdlgFunctionName_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Set The Button Labels.
        Me.btnOK.Text = WADR3Text.cOK
        Me.btnHelp.Text = WADR3Text.cHELP
        Me.btnCancel.Text = WADR3Text.cCANCEL

        'Localised frame control
        Me.btnEditScript.Text = WADR3Text.WADText("D02", "Edit Script")
        Me.grpTextEdit.Text = WADR3Text.WADText("D05", "Function Name")
        Me.txtTopDescription.Text = WADR3Text.WADText("D05", "Select a function name from the list to assign that function.")
        Me.txtTopName.Text = WADR3Text.WADText("D04", "Choose Function")
        Me.Text = WADR3Text.WADText("D04", "Choose Function")

        'Hide unwanted button.
        Me.btnEditScript.Visible = False
        'Fill Dropdownlist Box with Values.
        FillDropdown()

        Dim tFunction As String
        tFunction = Me.Node.GetAttribute("value")
        If tFunction IsNot Nothing Then
            SetInputContent(tFunction)
        Else
            Me.Node.SetAttribute("value", "")
            SetInputContent("")
        End If
    End Sub

    Private Property Node() As XmlElement
        Get
            Dim tNode As Xml.XmlElement
            If mNode Is Nothing Then
                Log.Debug.Fail("NIY", "")
                Dim tParams As XmlNodeList
                Dim vNode As XmlNode
                tParams = Me.ParentNode.GetElementsByTagName("bi:param")
                For Each vNode In tParams
                    If TypeOf vNode Is XmlElement Then
                        If CType(vNode, XmlElement).GetAttribute("name").ToUpper.Equals("") Then
                        End If
                    End If
                Next

            Else
                tNode = mNode
            End If
            Return (tNode)
        End Get
        Set(ByVal Value As XmlElement)
            mNode = Value
        End Set
    End Property

    Private Property ParentNode() As XmlElement
        Get
            Return (mParentNode)
        End Get
        Set(ByVal Value As XmlElement)
            mParentNode = Value
        End Set
    End Property

    Private Sub CommitNode()
        ' Text is committed, not SelectedItem. Whatever the combo box shows is written, including
        ' a name typed by hand that is not in the list, or an empty string.
        Me.Node.SetAttribute("value", ddSelectFunction.Text)
    End Sub

    'Fill Dropdownlist Box.
    Private Sub FillDropdown()
        'Load all Functions in WADml and put it in Arraylist.
        Dim ArFunction As New ArrayList
        Dim tFunctions As XmlNodeList
        Dim tFunction As XmlNode
        Dim tItem As XmlElement
        If Me.ParentNode IsNot Nothing Then
            ' The leading "//" searches the whole owning document, not only below ParentNode. The
            ' namespace manager is required for the bi prefix to resolve.
            tFunctions = Me.ParentNode.OwnerDocument.DocumentElement.SelectNodes("//bi:item[@type=""SCRIPT_ITEM""]", BINamespaceManager.xmlnsmgr)
            'handle empty script objects
            If tFunctions.Count > 0 Then
                'display the functions in the current Script
                ddSelectFunction.Enabled = True
                For Each tFunction In tFunctions
                    If TypeOf tFunction Is XmlElement Then
                        tItem = CType(tFunction, XmlElement)
                        Dim tUnEscapedContent As String = GetUnescapedContentOfScriptItem(tItem)
                        Me.ExtractFunctionNamesAndAddTo(tUnEscapedContent, ArFunction)
                    End If
                Next
            Else
                ' With no script items in the document the list stays empty and cannot be used.
                ddSelectFunction.Enabled = False
                ddSelectFunction.SelectedText = ""
            End If
        End If
        'Add Functions from Arraylist into Array.
        Dim Functions(ArFunction.Count - 1) As String
        For i As Integer = 0 To ArFunction.Count - 1
            Functions(i) = CType(ArFunction.Item(i), String)
        Next
        'Add Array to the Functions DropdownListBox.
        ddSelectFunction.DataSource = Functions
    End Sub

    'Extract Function names and put it into given list.
    Private Sub ExtractFunctionNamesAndAddTo(ByVal iString As String, ByRef iList As ArrayList)
        ' The lazy \S+? stops at the first "(", so "function foo(a)" matches "function foo(".
        ' Because of (?i), "FUNCTION Foo(" is found as well.
        Dim MyRegex As New Regex("(?i)function\s+(\S+?)\(")
        'Does not seem to be CaseInsensitive without the (?i)
        Dim MyMatches As MatchCollection = MyRegex.Matches(iString)
        For Each MyMatch As Match In MyMatches
            ' Captures(0) is the whole match, not the group. The prefix and the bracket are
            ' therefore stripped by hand: "function foo(" loses the keyword and the whitespace
            ' after it (spaces, tabs or line breaks) to give "foo(", then the trailing "(" is
            ' trimmed to give "foo".
            Dim Captured As String = MyMatch.Captures(0).Value
            If Captured.ToUpper.StartsWith("FUNCTION") Then
                Captured = Captured.Substring(8).TrimStart()
            End If
            If Captured.ToUpper.EndsWith("(") Then
                Captured = Captured.TrimEnd(New Char() {"("c})
            End If
            iList.Add(Captured)
        Next
    End Sub

    'Get Script Content.
    Private Function GetUnescapedContentOfScriptItem(ByVal iItem As XmlElement) As String
        Dim tscripts As XmlNodeList
        ' Only direct child params named SCRIPT are read. An item without one yields "" and adds
        ' no names.
        tscripts = iItem.SelectNodes("bi:param[@name=" & """" & "SCRIPT" & """" & "]", BINamespaceManager.xmlnsmgr)
        If tscripts.Count = 0 Then
            Return ""
        Else
            Log.Debug.Assert(tscripts.Count = 1, "No information provided", "")
            Return CType(tscripts.Item(0), XmlElement).GetAttribute("value")
        End If
    End Function

    'Set Selected Function to the DropdownListBox.
    Private Sub SetInputContent(ByVal iString As String)
        ddSelectFunction.Text = iString
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Message.MsgBox("No help for the wicked: WADdlgBIText", MsgBoxStyle.OkOnly, Nothing)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The value is committed before DialogResult is set, so the node already holds the choice
        ' when ShowDialog returns OK.
        CommitNode()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()                   'Do not use Me.Close() because of explicit closing
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()                   'Do not use Me.Close() because of explicit closing
    End Sub

End Class
