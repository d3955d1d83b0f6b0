Imports System.Xml
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.wad.WADServices

    ''' <summary>
    ''' Which parameters call the member selector: the bi:selector snippet of a type's metadata
    ''' (data\metadata.xml) holds one bi:trigger per such parameter, its parameter attribute the
    ''' parameter's path of names below the context element (A/B/C). The trigger's children name
    ''' by such paths the parameters that hold the data provider (bi:infoprovider/@source), the
    ''' InfoObject (bi:infoobject/@parametervalue) and the selected value.
    ''' </summary>
    Public Class WADSelectorIntegration

        ' The snippet document of each type, made once: its trigger elements stay the same objects.
        Private Shared sSnippets As New Hashtable

        ''' <summary>The type's bi:selector snippet as a document of its own; Nothing for a type without one.</summary>
        Public Shared Function GetSELSnippetAsXmlDocument(ByVal iType As String) As XmlDocument
            If Not sSnippets.ContainsKey(iType) Then
                Dim tEntry As WADcMetadata.MItemEntry = WADcMetadata.getMItem(iType)
                Dim tSnippet As XmlNode = If(tEntry Is Nothing, Nothing, tEntry.Node.SelectSingleNode("bi:selector", BINamespaceManager.xmlnsmgr))
                Dim tDoc As XmlDocument = Nothing
                If tSnippet IsNot Nothing Then
                    tDoc = New XmlDocument
                    tDoc.AppendChild(tDoc.ImportNode(tSnippet, True))
                End If
                sSnippets(iType) = tDoc
            End If
            Return CType(sSnippets(iType), XmlDocument)
        End Function

        ''' <summary>The trigger of the parameter in the snippet of its context's type, the same element on every call; Nothing when it has none.</summary>
        Public Shared Function GetTriggerXmlElementForParam(ByVal iNode As WADcParameterInstance) As XmlElement
            Return Trigger(iNode.ContextNode.GetAttribute("type"), iNode)
        End Function

        ''' <summary>True when the type's metadata makes the parameter call the selector. (The callers pass False as iReserved.)</summary>
        Public Shared Function IsSelectorTriggerParameter(ByVal iType As String, ByVal iNode As WADcParameterInstance, ByVal iReserved As Boolean) As Boolean
            Return Trigger(iType, iNode) IsNot Nothing
        End Function

        ''' <summary>True when the parameter lies in the current template, whose data providers the selector's context is built from.</summary>
        Public Shared Function IsSelectorContextProvided(ByVal iNode As WADcParameterInstance) As Boolean
            Return WebTemplateFactory.CurTemplate IsNot Nothing AndAlso iNode.ContextNode.OwnerDocument Is WebTemplateFactory.CurTemplate.CurrentBIXML
        End Function

        ''' <summary>The path of names A/B as the XPath bi:param[@name="A"]/bi:param[@name="B"] below the context element; steps that are XPath already stay.</summary>
        Public Shared Function ConvertPathToXPathAddingBiParamIfNecessary(ByVal iPath As String, ByVal iNode As WADcParameterInstance) As String
            Return String.Join("/", iPath.Split("/"c).Select(Function(s) If(s.StartsWith("bi:"), s, "bi:param[@name=""" & s & """]")))
        End Function

        Private Shared Function Trigger(ByVal iType As String, ByVal iNode As WADcParameterInstance) As XmlElement
            Dim tSnippet As XmlDocument = GetSELSnippetAsXmlDocument(iType)
            If tSnippet Is Nothing Then Return Nothing
            Return CType(tSnippet.SelectSingleNode("bi:selector/bi:trigger[@parameter='" & iNode.getCompactParamXPathBelowContext & "']", BINamespaceManager.xmlnsmgr), XmlElement)
        End Function

    End Class

End Namespace
