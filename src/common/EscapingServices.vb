Namespace Global.com.sap.bi.et.common

    ''' <summary>Escaping of text for the places it is stored in.</summary>
    Public Class EscapingServices

        ''' <summary>The text with its HTML entities (&amp;lt; &amp;quot; ...) resolved.</summary>
        Public Shared Function HTMLDecode(ByVal iText As String) As String
            Return Net.WebUtility.HtmlDecode(iText)
        End Function

        ''' <summary>The text with &lt; &gt; &amp; &quot; ' written as HTML entities.</summary>
        Public Shared Function HTMLEncode(ByVal iText As String) As String
            Return Net.WebUtility.HtmlEncode(iText)
        End Function

    End Class

End Namespace
