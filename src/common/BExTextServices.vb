Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.common

    ''' <summary>The texts that programs keep on the server, each under its program and key.</summary>
    Public Class BExTextPool

        ''' <summary>The server's text of the program's key, else the default; &amp;1..&amp;n filled with the arguments.</summary>
        Public Shared Function BWTextReport(ByVal iProgram As String, ByVal iKey As String, ByVal iDefault As String, ByVal ParamArray iArgs As String()) As String
            Return WADR3Text.WADText(iKey, If(Communication.CommunicationFactory.ReportText(iProgram, iKey), iDefault), iArgs)
        End Function

    End Class

    Public Class BExTextServices

        Public Shared Function isOnlyDigits(ByVal iText As String) As Boolean
            Return iText <> "" AndAlso iText.All(AddressOf Char.IsDigit)
        End Function

    End Class

End Namespace
