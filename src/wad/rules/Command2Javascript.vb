Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.wad.rules

    ''' <summary>The rule (XSLT, data\rules\Command2Javascript.xslt) that turns the commands of a parameter into the script that runs them.</summary>
    Public Class Command2Javascript
        Public Shared ReadOnly rule As Object = Resources.LoadConfig("data\rules\Command2Javascript.xslt")
    End Class

End Namespace
