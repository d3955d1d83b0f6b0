Imports System.Xml
Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.wad.pageobjects

    ''' <summary>
    ''' Large parameter values (scripts and the like, longer than cLargeSize characters): stored, they
    ''' are the content of their bi:param (a CDATA section) rather than its value attribute, so that
    ''' lists and grids of parameters stay small; an editor of the value gets them injected into the
    ''' value attribute and they are extracted again afterwards.
    ''' </summary>
    Public Class WADsLargeData

        Public Const cLargeSize As Integer = 1024

        ''' <summary>Moves the large values of the bi:param elements in (and at) the node into their content.</summary>
        Public Shared Sub extractLargeData(ByVal iNode As XmlNode)
            For Each tParam As XmlElement In Params(iNode)
                If tParam.GetAttribute("value").Length > cLargeSize Then
                    tParam.AppendChild(tParam.OwnerDocument.CreateCDataSection(tParam.GetAttribute("value")))
                    tParam.RemoveAttribute("value")
                End If
            Next
        End Sub

        ''' <summary>Moves the large values kept as content of the bi:param elements in (and at) the node into their value attribute.</summary>
        Public Shared Sub injectLargeData(ByVal iNode As XmlNode)
            For Each tParam As XmlElement In Params(iNode)
                Dim tData As XmlCDataSection = tParam.ChildNodes.OfType(Of XmlCDataSection).FirstOrDefault
                If tData IsNot Nothing Then
                    tParam.SetAttribute("value", tData.Data)
                    tParam.RemoveChild(tData)
                    tParam.IsEmpty = Not tParam.HasChildNodes
                End If
            Next
        End Sub

        Private Shared Function Params(ByVal iNode As XmlNode) As List(Of XmlElement)
            Return iNode.SelectNodes("descendant-or-self::bi:param", BINamespaceManager.xmlnsmgr).Cast(Of XmlElement).ToList()
        End Function

    End Class

End Namespace
