Namespace Global.com.sap.bi.et.common.BExObjects

    ''' <summary>The types of the objects the server's repository holds.</summary>
    Public Enum BExObjectType
        BExObjTypeQuery
        BExObjTypeQueryView
        BExObjTypeCube
        VIEW
        ''' <summary>A saved filter (selection object).</summary>
        TEMPL
        WEBTEMPLT
        ''' <summary>A reusable web item of the library.</summary>
        WEBITEM
        PLANFUNC
        PLANSEQ
    End Enum

    Public Class BExObjectConversions

        ''' <summary>The type of an open-dialog code (the metadata's od="...", the end of a biwad://OD:... URN); throws on an unknown code.</summary>
        Public Shared Function ObjTypeString2ObjectType(ByVal iObjType As String) As BExObjectType
            Select Case iObjType
                Case "QU" : Return BExObjectType.BExObjTypeQuery
                Case "QV" : Return BExObjectType.BExObjTypeQueryView
                Case "VW" : Return BExObjectType.VIEW
                Case "SO" : Return BExObjectType.TEMPL
                Case "HT" : Return BExObjectType.WEBTEMPLT
                Case "IT" : Return BExObjectType.WEBITEM
                Case "PLSE" : Return BExObjectType.PLANFUNC
                Case "PLSQ" : Return BExObjectType.PLANSEQ
            End Select
            Throw New ArgumentException("Unknown object type: " & iObjType)
        End Function

    End Class

End Namespace
