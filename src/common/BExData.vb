Namespace Global.com.sap.bi.et.common

    ''' <summary>The server's 1-character language keys and the ISO codes they stand for.</summary>
    Public Class LangConversion

        Private Shared ReadOnly sPairs As String() = {"EN", "E", "DE", "D", "FR", "F", "ES", "S", "IT", "I", "JA", "J", "NL", "N", "PT", "P", "ZH", "1"}

        ''' <summary>The language key of the ISO code ("EN" gives "E"); a code without one comes back as it is.</summary>
        Public Shared Function Convert2to1(ByVal iLang As String) As String
            Dim tIndex As Integer = Array.IndexOf(sPairs, iLang.ToUpperInvariant)
            Return If(tIndex >= 0 AndAlso tIndex Mod 2 = 0, sPairs(tIndex + 1), iLang)
        End Function

        ''' <summary>The ISO code of the language key ("E" gives "EN"); a key without one comes back as it is.</summary>
        Public Shared Function Convert1to2(ByVal iLang As String) As String
            Dim tIndex As Integer = Array.LastIndexOf(sPairs, iLang.ToUpperInvariant)
            Return If(tIndex >= 0 AndAlso tIndex Mod 2 = 1, sPairs(tIndex - 1), iLang)
        End Function

    End Class

End Namespace

Namespace Global.com.sap.bi.et.common.BExData

    Public Class BExCommonData

        ''' <summary>The first row of the table that the filter (a DataTable.Select expression) selects; Nothing when none.</summary>
        Public Shared Function SelectSingleRow(ByVal iTable As DataTable, ByVal iFilter As String) As DataRow
            Dim tRows As DataRow() = iTable.Select(iFilter)
            Return If(tRows.Length = 0, Nothing, tRows(0))
        End Function

    End Class

End Namespace
