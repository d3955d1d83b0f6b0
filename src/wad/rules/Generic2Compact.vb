Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.wad.rules

    ''' <summary>The rule (XSLT, data\rules\Generic2Compact.xslt) that turns generic template XML into its compact form.</summary>
    Public Class Generic2Compact
        Public Shared ReadOnly Rule As Object = Resources.LoadConfig("data\rules\Generic2Compact.xslt")
    End Class

End Namespace
