Imports com.sap.bi.et.wad.pageobjects

Namespace Global.com.sap.bi.et.wad.wadconst

    ''' <summary>What the designer's dialogs share at run time.</summary>
    Public Class WADStatics

        ''' <summary>The ISO code of the logon language (such as "EN"); "" while not connected.</summary>
        Public Shared ReadOnly Property CurrentISOLang() As String
            Get
                Return Communication.CommunicationFactory.LogonLanguage
            End Get
        End Property

        ''' <summary>A new, empty table of local texts, bound to no template.</summary>
        Public Shared Function New_TMPLTEXTTABLE() As WADTmplLocalTexts.LOCALTEXTDataTable
            Return New WADTmplLocalTexts.LOCALTEXTDataTable
        End Function

    End Class

    ''' <summary>Line breaks of edited texts and their HTML form in the template.</summary>
    Public Class WADHTMLEntities

        ''' <summary>Every &lt;br&gt; (any case, also &lt;br/&gt; and &lt;br /&gt;) becomes a line break (CR LF).</summary>
        Public Shared Function ReplaceBRWithlinebreaks(ByVal iText As String) As String
            Return Text.RegularExpressions.Regex.Replace(iText, "<br\s*/?>", vbCrLf, Text.RegularExpressions.RegexOptions.IgnoreCase)
        End Function

        ''' <summary>Every line break (CR LF, CR or LF) becomes &lt;br&gt;.</summary>
        Public Shared Function ReplaceLineBreaksWithHTMLtags(ByVal iText As String) As String
            Return iText.Replace(vbCrLf, "<br>").Replace(vbCr, "<br>").Replace(vbLf, "<br>")
        End Function

    End Class

End Namespace
