Namespace Global.com.sap.bi.et.wad.WADSnapShots

    ''' <summary>The undo controller of the designer's templates: it takes the snapshots that a template stores as its steps.</summary>
    Public Class UDController

        ''' <summary>The state of a template at one step: its document text.</summary>
        Public Class Snapshot
            Public ReadOnly Text As String

            Friend Sub New(ByVal iTemplate As pageobjects.WebTemplate)
                Text = iTemplate.XML.OuterXml
            End Sub
        End Class

        ''' <summary>A snapshot of the template now. iKind (the kind of step, 3: an edit in a view) and iDescription are not kept: nothing asks for them.</summary>
        Public Shared Function MakeNewSnapshot(ByVal iTemplate As pageobjects.WebTemplate, ByVal iKind As Integer, ByVal iDescription As String, ByVal iReserved As Object) As Snapshot
            Return New Snapshot(iTemplate)
        End Function

    End Class

End Namespace
