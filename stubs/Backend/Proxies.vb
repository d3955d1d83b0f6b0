' Stand-in for the backend server's function modules (com.sap.bi.et.Communication.RRXWS and .RSWAD, the
' generated proxies of two function groups, with their structures and tables): the value helps of
' parameters, computed from the template context sent and the queries of the repository folder
' (QUERY\<name>.xml: <characteristic name text><member key text/></characteristic>, <structure ...>),
' and the parameters of planning functions (PLANFUNC\<name>.xml: <parameter name default/>).
Imports System.Xml
Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.Communication

    Partial Public Class CommunicationFactory
        Public Shared ReadOnly Property RRXWS() As Global.com.sap.bi.et.Communication.RRXWS.RRXWSProxy = New Global.com.sap.bi.et.Communication.RRXWS.RRXWSProxy
        Public Shared ReadOnly Property RSWAD() As Global.com.sap.bi.et.Communication.RSWAD.RSWADProxy = New Global.com.sap.bi.et.Communication.RSWAD.RSWADProxy

        ''' <summary>The messages document of the server: &lt;messages&gt; with one message of that type and text.</summary>
        Friend Shared Function MessageXML(ByVal iType As String, ByVal iText As String) As String
            Dim tDoc As New XmlDocument
            tDoc.LoadXml("<messages><message class=""RSWAD""/></messages>")
            Dim tMessage As XmlElement = CType(tDoc.DocumentElement.FirstChild, XmlElement)
            tMessage.SetAttribute("type", iType)
            tMessage.InnerText = iText
            Return tDoc.OuterXml
        End Function
    End Class

    ''' <summary>A table of a function module's interface.</summary>
    Public Class RfcTable(Of TRow As New)
        Inherits List(Of TRow)

        Public Function CreateNewRow() As TRow
            Return New TRow
        End Function
    End Class

End Namespace

Namespace Global.com.sap.bi.et.Communication.RRXWS

    Public Class RSWEBPUB_S_PARAMETER
        Public PARAMETER As String
        Public VALUE As String
    End Class

    Public Class RSWEBPUB_T_PARAMETER
        Inherits RfcTable(Of RSWEBPUB_S_PARAMETER)
    End Class

    ''' <summary>Attributes of a value help (name/value).</summary>
    Public Class RSWEBPUB_T_ATR_F4
        Inherits RfcTable(Of RSWEBPUB_S_PARAMETER)
    End Class

    ''' <summary>A parameter of an item's metadata.</summary>
    Public Class RSZWMD_X_ITEMPARAM
        Public MDITEMNAME As String
        Public GROUPNAME As String
        Public NAMESPACEPREFIX As String
        Public PARAMNAME As String
        Public PARAMTYPE As String
        Public PARAMCAT As String
        Public F4TYPE As String
    End Class

    Public Class RRXWSProxy

        ''' <summary>
        ''' The values (PARAMETER key, VALUE text) of the parameter at iPath (names below the element
        ''' of iNodeXML) in the template iContextXML. ATR_NAME CHARACTERISTIC asks for the
        ''' characteristics of the query of the element's data provider (a *DATA_PROVIDER_REF
        ''' parameter beside the parameter or above it); any other attribute for the members of the
        ''' characteristic that the CHARACTERISTIC parameter beside it names (of the structure when
        ''' STRUCTURE is X). oMessages says why there are none.
        ''' </summary>
        Public Sub RSWEBPUB_F4_VALUES(ByVal iParameters As RSWEBPUB_T_PARAMETER, ByVal iItemParam As RSZWMD_X_ITEMPARAM, ByVal iContextXML As String, ByVal iNodeXML As String, ByVal iPath As String, ByVal aAtrF4 As RSWEBPUB_T_ATR_F4, ByVal oValues As RSWEBPUB_T_PARAMETER, ByRef oMessages As String)
            Dim tContext As New XmlDocument, tNode As New XmlDocument
            tContext.LoadXml(iContextXML)
            tNode.LoadXml(iNodeXML)
            Dim tParentPath As String = "/*"
            For Each tStep As String In iPath.Split("/"c).Reverse.Skip(1).Reverse
                tParentPath &= "/bi:param[@name='" & tStep & "']"
            Next
            Dim tParent As XmlNode = tNode.SelectSingleNode(tParentPath, BINamespaceManager.xmlnsmgr)
            Dim tDP As String = Param(tParent, "(ancestor-or-self::*/bi:param[contains(@name,'DATA_PROVIDER_REF')])[last()]")
            Dim tQuery As XmlDocument = CommunicationFactory.LoadObject("QUERY", Param(tContext, "//bi:data_provider[@name='" & tDP & "']//bi:param[@name='QUERY']"))
            If tQuery Is Nothing Then tQuery = CommunicationFactory.LoadObject("QUERY", wad.WADBackend.WADBackendServices.GetQueryFromView(Param(tContext, "//bi:data_provider[@name='" & tDP & "']//bi:param[@name='QUERY_VIEW']")))
            Dim tAttr As String = iParameters.Find(Function(p) p.PARAMETER = "ATR_NAME").VALUE
            Dim tStructure As Boolean = iParameters.Exists(Function(p) p.PARAMETER = "STRUCTURE" AndAlso p.VALUE = "X")
            If tQuery Is Nothing Then
                oMessages = CommunicationFactory.MessageXML("E", If(CommunicationFactory.Connected, "The data provider '" & tDP & "' of " & iItemParam.MDITEMNAME & " reads no query of the repository", WADR3Text.cIMPOSSIBLENOTCON))
                Return
            End If
            Dim tPath As String = "/*/characteristic"
            If tAttr <> "CHARACTERISTIC" Then tPath = "/*/" & If(tStructure, "structure", "characteristic") & "[@name='" & Param(tParent, "bi:param[@name='CHARACTERISTIC']") & "']/member"
            For Each tValue As XmlElement In tQuery.SelectNodes(tPath)
                oValues.Add(New RSWEBPUB_S_PARAMETER With {.PARAMETER = If(tValue.HasAttribute("key"), tValue.GetAttribute("key"), tValue.GetAttribute("name")), .VALUE = tValue.GetAttribute("text")})
            Next
            If oValues.Count = 0 Then oMessages = CommunicationFactory.MessageXML("W", "The query " & tQuery.DocumentElement.GetAttribute("text") & " has no values for " & iItemParam.PARAMNAME)
        End Sub

        ''' <summary>The value of the bi:param the XPath finds from the node, "" when there is none.</summary>
        Private Shared Function Param(ByVal iNode As XmlNode, ByVal iXPath As String) As String
            Dim tParam As XmlElement = If(iNode Is Nothing, Nothing, CType(iNode.SelectSingleNode(iXPath, BINamespaceManager.xmlnsmgr), XmlElement))
            Return If(tParam Is Nothing, "", tParam.GetAttribute("value"))
        End Function

    End Class

End Namespace

Namespace Global.com.sap.bi.et.Communication.RSWAD

    Public Class RSZWMD_X_ITEMPARAM
        Public PARAMNAME As String
        Public PARAMTYPE As String
        Public VALUE As String
        Public MDITEMNAME As String
    End Class

    Public Class RSWEBPUB_T_PARAMETER
        Inherits RfcTable(Of RRXWS.RSWEBPUB_S_PARAMETER)
    End Class

    Public Class RSWEBPUB_T_ATR_F4
        Inherits RfcTable(Of RRXWS.RSWEBPUB_S_PARAMETER)
    End Class

    ''' <summary>HTML lines.</summary>
    Public Class RRXW3THTML
        Inherits List(Of String)
    End Class

    ''' <summary>A message of the function module: type (S, I, W, E), class, number, text.</summary>
    Public Class BICS_PROV_S_MESSAGE
        Public MSGTY As String
        Public MSGID As String
        Public MSGNO As String
        Public MESSAGE As String
    End Class

    Public Class BICS_PROV_T_MESSAGE
        Inherits RfcTable(Of BICS_PROV_S_MESSAGE)
    End Class

    Public Class RSWADProxy

        ''' <summary>
        ''' The value help of a planning function's parameters (action I: initialisation): oTemplate
        ''' holds, below its root, the PARAMETER_LIST of the function named by iParameters.VALUE, each
        ''' parameter with the value the command (iResultMultiProviderInclusiveWADData) already
        ''' gives it, else its default; oMessage tells what was found. An unknown function gives
        ''' oRC 4 and its message in P_MESSAGES.
        ''' </summary>
        Public Sub RSWAD_PF_WEBPUBGETVH(ByVal iTemplateInclMetadata As String, ByVal iResultMultiProviderInclusiveWADData As String, ByVal iParameters As RSZWMD_X_ITEMPARAM, ByVal iPackageName As String, ByVal iInitializationAction As String, ByVal iCallerTemplateName As String, ByRef oPackage As String, ByRef oMessage As String, ByRef oTemplate As String, ByRef oRC As Integer, ByVal P_WEBPUB_FUNCTION_PARAM As RSWEBPUB_T_PARAMETER, ByVal P_ATR_F4 As RSWEBPUB_T_ATR_F4, ByVal PO_HTML As RRXW3THTML, ByVal P_MESSAGES As BICS_PROV_T_MESSAGE)
            oPackage = iPackageName
            Dim tFunction As XmlDocument = CommunicationFactory.LoadObject("PLANFUNC", iParameters.VALUE)
            If tFunction Is Nothing Then
                P_MESSAGES.Add(New BICS_PROV_S_MESSAGE With {.MSGTY = "E", .MSGID = "RSWAD", .MSGNO = "001", .MESSAGE = "Planning function " & iParameters.VALUE & " does not exist"})
                oRC = 4
                Return
            End If
            Dim tCommand As New XmlDocument
            tCommand.LoadXml(iResultMultiProviderInclusiveWADData)
            Dim tResult As New XmlDocument
            tResult.LoadXml("<bi:result " & BINamespaceManager.standardnmsdeclaration & "><bi:param name=""PARAMETER_LIST"" type=""LIST""/></bi:result>")
            For Each tParameter As XmlElement In tFunction.SelectNodes("/*/parameter")
                Dim tName As String = tParameter.GetAttribute("name")
                Dim tOld As XmlElement = CType(tCommand.SelectSingleNode("/*/bi:param[@name='PARAMETER_LIST']/bi:param[bi:param[@name='NAME']/@value='" & tName & "']/bi:param[@name='VALUE']", BINamespaceManager.xmlnsmgr), XmlElement)
                Dim tEntry As XmlElement = Append(tResult.DocumentElement.FirstChild, "PARAMETER", Nothing)
                tEntry.SetAttribute("type", "COMPOSITE")
                Append(tEntry, "NAME", tName)
                Append(tEntry, "VALUE", If(tOld Is Nothing, tParameter.GetAttribute("default"), tOld.GetAttribute("value")))
            Next
            oTemplate = tResult.OuterXml
            oMessage = CommunicationFactory.MessageXML("S", "Planning function " & iParameters.VALUE & " (" & tFunction.DocumentElement.GetAttribute("text") & "): " & tResult.DocumentElement.FirstChild.ChildNodes.Count & " parameters")
            oRC = 0
        End Sub

        Private Shared Function Append(ByVal iParent As XmlNode, ByVal iName As String, ByVal iValue As String) As XmlElement
            Dim tParam As XmlElement = iParent.OwnerDocument.CreateElement("bi", "param", BINamespaceManager.STR_NAMESPACE_BI)
            tParam.SetAttribute("name", iName)
            If iValue IsNot Nothing Then tParam.SetAttribute("value", iValue)
            iParent.AppendChild(tParam)
            Return tParam
        End Function

    End Class

End Namespace
