Imports System.Xml
Imports com.sap.bi.et.common

Namespace Global.com.sap.bi.et.wad.rules

    ''' <summary>The rule (XSLT, data\rules\Generic2Compact.xslt) that turns generic template XML into its compact form.</summary>
    Public Class Generic2Compact
        Public Shared ReadOnly Rule As Object = Load()

        Private Shared Function Load() As XmlDocument
            Dim tDoc As New XmlDocument
            tDoc.Load(BExFileServices.ResolveFilename("data\rules\Generic2Compact.xslt"))
            Return tDoc
        End Function
    End Class

End Namespace
