Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.wad.controllib

    ''' <summary>The designer's plain XML editor: the text in an editable box, OK or Cancel.</summary>
    Public Class WADdlgEditXML
        Inherits Form

        Private txtXML As New TextBox With {.Name = "txtXML", .Multiline = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .AcceptsReturn = True, .AcceptsTab = True, .Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 9)}

        Public Sub New()
            Text = "Edit XML"
            ClientSize = New Size(620, 420)
            Dim tButtons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
            Dim tCancel As New Button With {.Name = "btnCancel", .Text = WADR3Text.cCANCEL, .DialogResult = DialogResult.Cancel}
            Dim tOK As New Button With {.Name = "btnOK", .Text = WADR3Text.cOK, .DialogResult = DialogResult.OK}
            tButtons.Controls.AddRange(New Control() {tCancel, tOK})
            Controls.Add(txtXML)
            Controls.Add(tButtons)
            CancelButton = tCancel
        End Sub

        Public Property TheText() As String
            Get
                Return txtXML.Text
            End Get
            Set(ByVal Value As String)
                txtXML.Text = Value
            End Set
        End Property

        ''' <summary>
        ''' Edits XML of the namespace (prefix iPrefix) that the schema iXSDSource describes; without
        ''' XML yet the editor starts from the sample. On OK aXML is the edited text.
        ''' </summary>
        Public Shared Function EditXML(ByRef aXML As String, ByVal iPrefix As String, ByVal iNamespace As String, ByVal iXSDSource As String, ByVal iSampleXML As String, ByVal iOwner As Form) As DialogResult
            Using tDlg As New WADdlgEditXML
                tDlg.Text = "Edit XML - " & iPrefix & ": " & iNamespace & If(iXSDSource = "", "", " (" & iXSDSource & ")")
                tDlg.TheText = If(String.IsNullOrEmpty(aXML), iSampleXML, aXML)
                Dim tResult As DialogResult = WADDialogStarter.ShowDialog(tDlg, iOwner)
                If tResult = DialogResult.OK Then aXML = tDlg.TheText
                Return tResult
            End Using
        End Function

    End Class

End Namespace
