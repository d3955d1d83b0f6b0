Imports System.Xml
Imports com.sap.bi.et.common.BExXMLServices
Imports com.sap.bi.et.Communication
Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.wad.WADServices

    ''' <summary>
    ''' The server's value helps: the values a parameter may take in its template context, with the
    ''' server's messages about them.
    ''' </summary>
    Public Class WADF4HelpProvider

        ''' <summary>Set when the selector found a structure: the next value help asks for the structure's members.</summary>
        Public Shared EnforceStructureCall As Boolean

        ''' <summary>
        ''' Asks the server for the values of the parameter (iMetadataItem) of the element in
        ''' iNodeDoc at the path (names below the element, "A/B/C") in the template iContextDoc;
        ''' iParameters names the attribute asked for (ATR_NAME). Fills and returns iReturnSet.
        ''' </summary>
        Public Shared Function GetValueHelps(ByVal iParameters As RRXWS.RSWEBPUB_T_PARAMETER, ByVal iMetadataItem As RRXWS.RSZWMD_X_ITEMPARAM, ByVal iContextDoc As BExXMLDoc, ByVal iNodeDoc As BExXMLDoc, ByVal iPropGridPath As String, ByVal iOptionMgr As RRXWS.RSWEBPUB_T_ATR_F4, ByVal iReturnSet As WADKeyValueSet) As WADKeyValueSet
            Dim tValues As New RRXWS.RSWEBPUB_T_PARAMETER
            Dim tMessages As String = Nothing
            CommunicationFactory.RRXWS.RSWEBPUB_F4_VALUES(iParameters, iMetadataItem, iContextDoc.OuterXml, iNodeDoc.OuterXml, iPropGridPath, iOptionMgr, tValues, tMessages)
            For Each tValue As RRXWS.RSWEBPUB_S_PARAMETER In tValues
                iReturnSet.AddKeyText(tValue.PARAMETER, tValue.VALUE)
            Next
            iReturnSet.ResultMessages = tMessages
            Return iReturnSet
        End Function

        ''' <summary>The server's values for the parameter instance in its template (see GetValueHelps), into iSet.</summary>
        Public Shared Function ConstructF4SetServerNew(ByVal iNode As WADcParameterInstance, ByVal iMDParam As WADcMDParam, ByVal iSet As WADKeyValueSet) As WADKeyValueSet
            Dim tParameters As New RRXWS.RSWEBPUB_T_PARAMETER
            tParameters.Add(New RRXWS.RSWEBPUB_S_PARAMETER With {.PARAMETER = "ATR_NAME", .VALUE = iSet.Name})
            If EnforceStructureCall Then tParameters.Add(New RRXWS.RSWEBPUB_S_PARAMETER With {.PARAMETER = "STRUCTURE", .VALUE = "X"})
            Dim tType As String = iNode.ContextNode.GetAttribute("type")
            Dim tItem As New RRXWS.RSZWMD_X_ITEMPARAM With {.MDITEMNAME = tType, .GROUPNAME = WADcMetadata.getMItem(tType).ItemClass, .NAMESPACEPREFIX = "BI",
                .PARAMNAME = iNode.ParamName, .PARAMTYPE = CStr(iNode.PARAMTYPE), .PARAMCAT = "AT", .F4TYPE = iMDParam.F4TYPE}
            Return GetValueHelps(tParameters, tItem, New BExXMLDoc(iNode.ContextNode.OwnerDocument.DocumentElement), New BExXMLDoc(iNode.ContextNode), iNode.getCompactParamXPathBelowContext(), New RRXWS.RSWEBPUB_T_ATR_F4, iSet)
        End Function

        ''' <summary>The F4 type that the parameter's element sets for itself (its f4 attribute) over the metadata's; Nothing when it sets none.</summary>
        Public Shared Function GetF4TypeOverwriteIfProvided(ByVal iNode As XmlElement) As String
            If iNode Is Nothing OrElse Not iNode.HasAttribute("f4") Then Return Nothing
            Return iNode.GetAttribute("f4")
        End Function

        Public Shared Function GetF4TypeOverwriteIfProvided(ByVal iNode As WADcParameterInstance) As String
            Return GetF4TypeOverwriteIfProvided(iNode.Node)
        End Function

    End Class

End Namespace
