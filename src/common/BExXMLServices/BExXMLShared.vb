Imports System.IO
Imports System.Xml

Namespace Global.com.sap.bi.et.common.BExXMLServices

    ''' <summary>Helpers on XML nodes shared by the designer's services.</summary>
    Public Class BExXMLShared

        Public Shared Function ParseAttrStringVal(ByVal iNode As XmlNode, ByVal iAttrName As String, ByVal iDefault As String) As String
            Dim tElement As XmlElement = TryCast(iNode, XmlElement)
            If tElement Is Nothing OrElse Not tElement.HasAttribute(iAttrName) Then Return iDefault
            Return tElement.GetAttribute(iAttrName)
        End Function

        ''' <summary>"true", "X" and "1" are True, "false", "" and "0" False; anything else gives the default.</summary>
        Public Shared Function ParseAttrBoolVal(ByVal iNode As XmlNode, ByVal iAttrName As String, ByVal iDefault As Boolean) As Boolean
            Select Case ParseAttrStringVal(iNode, iAttrName, Nothing)
                Case "true", "True", "TRUE", "X", "x", "1"
                    Return True
                Case "false", "False", "FALSE", "", "0"
                    Return False
                Case Else
                    Return iDefault
            End Select
        End Function

        ''' <summary>The value of the first node that the XPath selects, or the default.</summary>
        Public Shared Function ParseStringVal(ByVal iNode As XmlNode, ByVal iXPath As String, ByVal iNsMgr As XmlNamespaceManager, ByVal iDefault As String) As String
            If iNode Is Nothing Then Return iDefault
            Dim tFound As XmlNode = iNode.SelectSingleNode(iXPath, iNsMgr)
            If tFound Is Nothing Then Return iDefault
            If TypeOf tFound Is XmlElement Then Return tFound.InnerText
            Return tFound.Value
        End Function

        ''' <summary>Removes the element but keeps its children in its place.</summary>
        Public Shared Sub StripNode(ByVal iNode As XmlNode)
            Dim tParent As XmlNode = iNode.ParentNode
            While iNode.FirstChild IsNot Nothing
                tParent.InsertBefore(iNode.FirstChild, iNode)
            End While
            tParent.RemoveChild(iNode)
        End Sub

        ''' <summary>Gives the target exactly the attributes of the source.</summary>
        Public Shared Sub AlignElementAttributes(ByVal iTarget As XmlElement, ByVal iSource As XmlElement)
            iTarget.Attributes.RemoveAll()
            For Each tAttr As XmlAttribute In iSource.Attributes
                iTarget.Attributes.Append(CType(iTarget.OwnerDocument.ImportNode(tAttr, True), XmlAttribute))
            Next
        End Sub

        ''' <summary>Gives the target copies of the children of the source in place of its own.</summary>
        Public Shared Sub AlignChildren(ByVal iTarget As XmlElement, ByVal iSource As XmlElement)
            Dim tCopies As New ArrayList
            For Each tChild As XmlNode In iSource.ChildNodes
                tCopies.Add(iTarget.OwnerDocument.ImportNode(tChild, True))
            Next
            removeAllChildren(iTarget)
            For Each tCopy As XmlNode In tCopies
                iTarget.AppendChild(tCopy)
            Next
        End Sub

        ''' <summary>True when neither node lies in the subtree of the other.</summary>
        Public Shared Function isDistinctSubtreeNodes(ByVal iNode1 As XmlNode, ByVal iNode2 As XmlNode) As Boolean
            Return Not (IsInSubtree(iNode1, iNode2) OrElse IsInSubtree(iNode2, iNode1))
        End Function

        Private Shared Function IsInSubtree(ByVal iRoot As XmlNode, ByVal iNode As XmlNode) As Boolean
            Dim tNode As XmlNode = iNode
            While tNode IsNot Nothing
                If tNode Is iRoot Then Return True
                tNode = tNode.ParentNode
            End While
            Return False
        End Function

        Public Shared Sub removeAllChildren(ByVal iNode As XmlElement)
            While iNode.FirstChild IsNot Nothing
                iNode.RemoveChild(iNode.FirstChild)
            End While
        End Sub

        Public Shared Function getFirstElementChildNode(ByVal iNode As XmlElement) As XmlElement
            For Each tChild As XmlNode In iNode.ChildNodes
                If TypeOf tChild Is XmlElement Then Return CType(tChild, XmlElement)
            Next
            Return Nothing
        End Function

        ''' <summary>The node as text, one element a line, indented by depth.</summary>
        Public Shared Function IndentString(ByVal iNode As XmlNode) As String
            Dim tOut As New StringWriter
            Dim tSettings As New XmlWriterSettings With {.Indent = True, .OmitXmlDeclaration = True, .ConformanceLevel = ConformanceLevel.Fragment}
            Using tWriter As XmlWriter = XmlWriter.Create(tOut, tSettings)
                iNode.WriteTo(tWriter)
            End Using
            Return tOut.ToString
        End Function

    End Class

End Namespace
