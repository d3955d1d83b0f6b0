Imports System.IO
Imports com.sap.bi.et.Communication
Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.common.BexMime

    ''' <summary>
    ''' Browses the server's MIME repository: its folders and files as a tree, the one of Path selected
    ''' at the start; OK takes the selected file (SelectedImage).
    ''' </summary>
    Public Class Browser
        Inherits Form

        Private WithEvents trvMime As New TreeView With {.Name = "trvMime", .Dock = DockStyle.Fill, .HideSelection = False, .PathSeparator = "/"}
        Private btnOK As New Button With {.Name = "btnOK", .Text = WADR3Text.cOK, .DialogResult = DialogResult.OK, .Location = New Point(224, 8), .Enabled = False}

        ''' <summary>The MIME path ("/folder/...") of the folder or file to select when the browser opens.</summary>
        Public Property Path() As String = "/"

        Public ReadOnly Property SelectedImage() As Services.BExMimeFile


        Public Sub New()
            Text = WADR3Text.WADText("A18", "Mime Repository Resource")
            ClientSize = New Size(400, 360)
            Dim btnCancel As New Button With {.Name = "btnCancel", .Text = WADR3Text.cCANCEL, .DialogResult = DialogResult.Cancel, .Location = New Point(310, 8)}
            Dim tBottom As New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
            tBottom.Controls.AddRange(New Control() {btnOK, btnCancel})
            Controls.Add(trvMime)
            Controls.Add(tBottom)
            AcceptButton = btnOK
            CancelButton = btnCancel
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            AddEntries(trvMime.Nodes, "/")
            Dim tNodes As TreeNodeCollection = trvMime.Nodes
            For Each tName As String In Path.Split(New Char() {"/"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim tNode As TreeNode = tNodes.Cast(Of TreeNode).FirstOrDefault(Function(n) String.Equals(n.Text.TrimEnd("/"c), tName, StringComparison.OrdinalIgnoreCase))
                If tNode Is Nothing Then Exit For
                trvMime.SelectedNode = tNode
                tNode.Expand()
                tNodes = tNode.Nodes
            Next
        End Sub

        ''' <summary>The entries of the MIME folder as nodes, folders (text ending in "/") with their own.</summary>
        Private Sub AddEntries(ByVal iNodes As TreeNodeCollection, ByVal iFolder As String)
            For Each tEntry As String In CommunicationFactory.MimeEntries(iFolder)
                Dim tNode As TreeNode = iNodes.Add(tEntry)
                If tEntry.EndsWith("/") Then AddEntries(tNode.Nodes, iFolder & tEntry)
            Next
        End Sub

        ''' <summary>Only a file can be taken.</summary>
        Private Sub trvMime_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles trvMime.AfterSelect
            btnOK.Enabled = Not e.Node.Text.EndsWith("/")
            _SelectedImage = New Services.BExMimeFile("/" & e.Node.FullPath.Replace("//", "/"))
        End Sub

        Private Sub trvMime_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles trvMime.NodeMouseDoubleClick
            If btnOK.Enabled Then btnOK.PerformClick()
        End Sub

    End Class

End Namespace

Namespace Global.com.sap.bi.et.common.BexMime.Services

    ''' <summary>A file of the server's MIME repository.</summary>
    Public Class BExMimeFile

        ''' <summary>Its MIME path, such as "/Customer/Images/logo.gif".</summary>
        Public ReadOnly Property FullMimePath() As String

        Friend Sub New(ByVal iMimePath As String)
            FullMimePath = iMimePath
        End Sub

        ''' <summary>Writes the file's content below the folder at its MIME path (folder\Customer\...).</summary>
        Public Sub DumpImageToFile(ByVal iDirectory As String)
            Dim tFile As String = System.IO.Path.Combine(iDirectory, FullMimePath.TrimStart("/"c).Replace("/"c, System.IO.Path.DirectorySeparatorChar))
            Directory.CreateDirectory(System.IO.Path.GetDirectoryName(tFile))
            File.WriteAllBytes(tFile, CommunicationFactory.MimeContent(FullMimePath))
        End Sub

    End Class

End Namespace
