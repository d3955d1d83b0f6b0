Namespace Global.com.sap.bi.et.BExOpenSaveServices

    ''' <summary>An object of the server's repository.</summary>
    Public Class OSObjectInfo
        Public ReadOnly Property ObjTechName() As String

        Public Sub New(ByVal iTechName As String)
            ObjTechName = iTechName
        End Sub
    End Class

    ''' <summary>What the server's open dialog gave: the chosen object.</summary>
    Public Class OSOpenResult
        Public ReadOnly Property SelectedObjectInfo() As OSObjectInfo

        Public Sub New(ByVal iObject As OSObjectInfo)
            SelectedObjectInfo = iObject
        End Sub
    End Class

End Namespace
