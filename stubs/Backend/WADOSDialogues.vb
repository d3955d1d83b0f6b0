' Stand-in for the backend server's logon, open and save dialogs (com.sap.bi.et.wad.WADBackend):
' they list the local repository's objects (RepositoryDialog) and give back the chosen names.
Imports com.sap.bi.et.common.BExObjects
Imports com.sap.bi.et.Communication
Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.wad.WADBackend

    Public Class WADOSDialogues

        ''' <summary>The logon, when not connected or iRelogon: to the repository that WAD_REPOSITORY names.</summary>
        Public Shared Sub InitRfcConnection(ByVal iRelogon As Boolean)
            If iRelogon OrElse Not CommunicationFactory.Connected Then CommunicationFactory.Logon()
        End Sub

        ''' <summary>Picks a template of the repository; without a connection aMessage says so.</summary>
        Public Shared Function OpenTemplate(ByRef aTechName As String, ByRef aMessage As String, ByVal iOwner As Form) As Boolean
            If Not CommunicationFactory.Connected Then
                aMessage = WADR3Text.cIMPOSSIBLENOTCON
                Return False
            End If
            Return RepositoryDialog.Choose("TEMPLATE", "Open Template", aTechName, "", iOwner)
        End Function

        ''' <summary>Picks a query; aCubeName is its InfoProvider.</summary>
        Public Shared Function OpenQuery(ByRef aQueryName As String, ByRef aCubeName As String, ByVal iOwner As Form) As Boolean
            If Not OpenSimpleObject(BExObjectType.BExObjTypeQuery, aQueryName, iOwner) Then Return False
            aCubeName = CommunicationFactory.LoadObject("QUERY", aQueryName).DocumentElement.GetAttribute("infoprovider")
            Return True
        End Function

        ''' <summary>Picks a view; aText is its description.</summary>
        Public Shared Function OpenView(ByRef aViewName As String, ByRef aText As String, ByVal iOwner As Form) As Boolean
            Return OpenSimpleObject(BExObjectType.VIEW, aViewName, aText, iOwner)
        End Function

        ''' <summary>The save dialog of a template: the technical name to store it under, Nothing on cancel.</summary>
        Public Shared Function CallSaveDialogForTemplate(ByRef aTechName As String, ByRef aText As String, ByVal iOwner As Form, ByVal iReserved As Boolean) As WADObjectSaveContext
            If Not RepositoryDialog.Choose("TEMPLATE", "Save Template", aTechName, aText, iOwner, True) Then Return Nothing
            Return New WADObjectSaveContext(aTechName)
        End Function

    End Class

    ''' <summary>Where the save dialog said to store an object.</summary>
    Public Class WADObjectSaveContext
        Public ReadOnly Property TechName() As String

        Friend Sub New(ByVal iTechName As String)
            TechName = iTechName
        End Sub
    End Class

End Namespace
