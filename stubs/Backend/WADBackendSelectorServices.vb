' Stand-in for the backend server's query checks that the member selector needs
' (com.sap.bi.et.wad.WADBackend) and for the master data the selector reads: a query's
' characteristics with their members and its structures are the children of its QUERY\<name>.xml
' (<characteristic name><member key ext text compound/></characteristic>, <structure name/>);
' a view's query is the query attribute of its VIEW\<name>.xml. A query is its own seed here.
Imports System.Xml
Imports com.sap.bi.et.Communication

Namespace Global.com.sap.bi.et.wad.WADBackend

    Partial Public Class WADBackendServices

        ''' <summary>"CHARACTERISTIC" or "STRUCTURE" for such an object of the query; Nothing for another name or query.</summary>
        Public Shared Function CheckWhetherIsCharacteristicOrStructure(ByVal iQueryName As String, ByVal iObjectName As String) As String
            Dim tObject As XmlNode = QueryObject(iQueryName, iObjectName)
            If tObject Is Nothing Then Return Nothing
            Return tObject.Name.ToUpperInvariant
        End Function

        ''' <summary>The properties of the query (its text, its seed, open when it exists); outputs are left as they are for an unknown query.</summary>
        Public Shared Sub CheckQueryProperties(ByVal iQueryName As String, ByVal iReserved As Object, ByVal iFlag1 As Boolean, ByVal iFlag2 As Boolean, ByVal iFlag3 As Boolean,
                                               ByRef oQueryGuid As String, ByRef oQueryText As String, ByRef oQueryIsOpen As Boolean, ByRef oQueryOlapTemplate As String,
                                               ByRef oQuerySeed As String, ByRef oWarnType As String, ByRef oNumOpenIr As Integer)
            Dim tQuery As XmlDocument = CommunicationFactory.LoadObject("QUERY", iQueryName)
            If tQuery Is Nothing Then Return
            oQueryText = tQuery.DocumentElement.GetAttribute("text")
            oQueryIsOpen = True
            oQuerySeed = iQueryName
        End Sub

        ''' <summary>The query the view is defined on; Nothing for an unknown view.</summary>
        Public Shared Function GetQueryFromView(ByVal iViewName As String) As String
            Dim tView As XmlDocument = CommunicationFactory.LoadObject("VIEW", iViewName)
            If tView Is Nothing Then Return Nothing
            Return tView.DocumentElement.GetAttribute("query")
        End Function

        ''' <summary>
        ''' The members of the characteristic in the InfoProvider, a query or a view (its query): member
        ''' elements with key (internal), ext (external key; the key without one), text and compound
        ''' (the value it is compounded with; none for an uncompounded one). None for an unknown one.
        ''' </summary>
        Friend Shared Function CharacteristicMembers(ByVal iInfoProvider As String, ByVal iCharacteristic As String) As XmlNode()
            Dim tQuery As String = If(CommunicationFactory.ObjectFile("QUERY", iInfoProvider) Is Nothing, GetQueryFromView(iInfoProvider), iInfoProvider)
            Dim tObject As XmlNode = QueryObject(tQuery, iCharacteristic)
            If tObject Is Nothing OrElse tObject.Name <> "characteristic" Then Return New XmlNode() {}
            Return tObject.SelectNodes("member").Cast(Of XmlNode).ToArray
        End Function

        Private Shared Function QueryObject(ByVal iQueryName As String, ByVal iObjectName As String) As XmlNode
            Dim tQuery As XmlDocument = CommunicationFactory.LoadObject("QUERY", iQueryName)
            If tQuery Is Nothing Then Return Nothing
            Return tQuery.DocumentElement.SelectNodes("*").Cast(Of XmlNode).FirstOrDefault(Function(n) CType(n, XmlElement).GetAttribute("name") = iObjectName)
        End Function

    End Class

End Namespace
