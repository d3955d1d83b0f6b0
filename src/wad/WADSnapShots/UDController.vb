Namespace Global.com.sap.bi.et.wad.WADSnapShots

    ''' <summary>The undo controller of the designer's templates: it takes the snapshots that a template stores as its steps.</summary>
    Public Class UDController

        ''' <summary>The state of a template at one step: its document text, the kind of step and its description.</summary>
        Public Class Snapshot
            Public ReadOnly Template As pageobjects.WebTemplate
            Public ReadOnly Kind As Integer
            Public ReadOnly Description As String
            Public ReadOnly Text As String

            Friend Sub New(ByVal iTemplate As pageobjects.WebTemplate, ByVal iKind As Integer, ByVal iDescription As String)
                Template = iTemplate
                Kind = iKind
                Description = iDescription
                Text = iTemplate.XML.OuterXml
            End Sub
        End Class

        ''' <summary>A snapshot of the template now; iKind is the kind of step (3: an edit in a view).</summary>
        Public Shared Function MakeNewSnapshot(ByVal iTemplate As pageobjects.WebTemplate, ByVal iKind As Integer, ByVal iDescription As String, ByVal iReserved As Object) As Snapshot
            Return New Snapshot(iTemplate, iKind, iDescription)
        End Function

    End Class

End Namespace
