' Stand-in for the backend server's open dialogs by object type and its reusable web items
' (com.sap.bi.et.wad.WADBackend): each object type is a folder of the repository (TYPE_FOLDERS), the
' dialog lists its objects (RepositoryDialog); WEBITEM\<name>.xml holds a reusable item (its bi:item).
Imports System.Xml
Imports com.sap.bi.et.BExOpenSaveServices
Imports com.sap.bi.et.common.BExObjects
Imports com.sap.bi.et.Communication
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.wad.WADBackend

    Partial Public Class WADOSDialogues

        ''' <summary>The repository folder and the dialog's title of each BExObjectType, in the enumeration's order.</summary>
        Private Shared ReadOnly TYPE_FOLDERS As String(,) = {{"QUERY", "Query"}, {"VIEW", "Query View"}, {"INFOPROVIDER", "InfoProvider"}, {"VIEW", "View"}, {"FILTER", "Filter"},
            {"TEMPLATE", "Web Template"}, {"WEBITEM", "Reusable Web Item"}, {"PLANFUNC", "Planning Function"}, {"PLANSEQ", "Planning Sequence"}}

        ''' <summary>The open dialog of the type: the chosen object, Nothing on cancel.</summary>
        Public Shared Function OpenObject(ByVal iOwner As Form, ByVal iType As BExObjectType) As OSOpenResult
            Dim tName As String = ""
            If Not OpenSimpleObject(iType, tName, iOwner) Then Return Nothing
            Return New OSOpenResult(New OSObjectInfo(tName))
        End Function

        Public Shared Function OpenSimpleObject(ByVal iType As BExObjectType, ByRef aTechName As String, ByVal iOwner As Form) As Boolean
            Return OpenSimpleObject(iType, aTechName, "", iOwner)
        End Function

        ''' <summary>The open dialog of the type, aTechName selected; on OK (True) the chosen object's technical name and its text.</summary>
        Public Shared Function OpenSimpleObject(ByVal iType As BExObjectType, ByRef aTechName As String, ByRef aText As String, ByVal iOwner As Form) As Boolean
            Return RepositoryDialog.Choose(TYPE_FOLDERS(iType, 0), "Open " & TYPE_FOLDERS(iType, 1), aTechName, aText, iOwner)
        End Function

        ''' <summary>The type of an open-dialog code (QU, VW, PLSE, ...); throws on an unknown code.</summary>
        Public Shared Function String2ObjType(ByVal iType As String) As BExObjectType
            Return BExObjectConversions.ObjTypeString2ObjectType(iType)
        End Function

    End Class

    Partial Public Class WADBackendTemplateServices

        ''' <summary>Fetches the reusable web item from the repository into the library's cache; nothing when the repository has none.</summary>
        Public Shared Sub LoadWebLibItem(ByVal iTechName As String, ByVal iVersion As String, ByVal iRegister As Boolean)
            Dim tDoc As XmlDocument = CommunicationFactory.LoadObject("WEBITEM", iTechName)
            If tDoc Is Nothing Then Return
            WebLibItemFactory.Register(CType(tDoc.SelectSingleNode("//bi:item", BINamespaceManager.xmlnsmgr), XmlElement))
        End Sub

    End Class

End Namespace
