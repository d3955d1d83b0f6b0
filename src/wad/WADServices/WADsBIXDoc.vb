Imports System.IO
Imports System.Xml
Imports com.sap.bi.et.common.BExXMLServices
Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.wad.WADServices

    ''' <summary>
    ''' Services on the generic template XML: bi:item, bi:data_provider and bi:command elements
    ''' with their bi:param parameters; a parameter of command type holds its bi:command children
    ''' in execution order; a command that sets parameters of its target holds them in a
    ''' cmd_item_parameters or cmd_data_provider_parameters child.
    ''' </summary>
    Public Class WADsBIXDoc

        Private Shared ReadOnly sSimple As New WADsBIXDocSimple

        Public Shared ReadOnly Property Simple() As WADsBIXDocSimple
            Get
                Return sSimple
            End Get
        End Property

        Friend Shared Function IsBIElement(ByVal iNode As XmlNode, ByVal iLocalName As String) As Boolean
            Return TypeOf iNode Is XmlElement AndAlso iNode.LocalName = iLocalName AndAlso iNode.NamespaceURI = BINamespaceManager.STR_NAMESPACE_BI
        End Function

        Public Shared Function isCommandNode(ByVal iNode As XmlNode) As Boolean
            Return IsBIElement(iNode, "command")
        End Function

        Public Shared Function countCommandChildren(ByVal iParent As XmlElement) As Integer
            Dim tCount As Integer = 0
            For Each tChild As XmlNode In iParent.ChildNodes
                If isCommandNode(tChild) Then tCount += 1
            Next
            Return tCount
        End Function

        ''' <summary>The n-th (from 0) bi:command child, or Nothing when there are not that many.</summary>
        Public Shared Function getNthCommandChild(ByVal iParent As XmlElement, ByVal iIndex As Integer) As XmlElement
            For Each tChild As XmlNode In iParent.ChildNodes
                If isCommandNode(tChild) Then
                    If iIndex = 0 Then Return CType(tChild, XmlElement)
                    iIndex -= 1
                End If
            Next
            Return Nothing
        End Function

        Public Shared Function getFirstCommandChild(ByVal iParent As XmlElement) As XmlElement
            Return getNthCommandChild(iParent, 0)
        End Function

        ''' <summary>The node below iTargetRoot at the place iSourceNode has below iSourceRoot (iTargetRoot a copy of iSourceRoot).</summary>
        Public Shared Function getCorrespondingNode(ByVal iTargetRoot As XmlElement, ByVal iSourceRoot As XmlElement, ByVal iSourceNode As XmlElement) As XmlElement
            If iSourceNode Is Nothing Then Return Nothing
            Dim tPositions As New Stack
            Dim tNode As XmlNode = iSourceNode
            While tNode IsNot iSourceRoot
                If tNode Is Nothing Then Return Nothing
                Dim tPos As Integer = 0
                Dim tSibling As XmlNode = tNode.PreviousSibling
                While tSibling IsNot Nothing
                    tPos += 1
                    tSibling = tSibling.PreviousSibling
                End While
                tPositions.Push(tPos)
                tNode = tNode.ParentNode
            End While
            tNode = iTargetRoot
            For Each tPos As Integer In tPositions
                If tNode.ChildNodes.Count <= tPos Then Return Nothing
                tNode = tNode.ChildNodes(tPos)
            Next
            Return TryCast(tNode, XmlElement)
        End Function

        ''' <summary>
        ''' The nearest element, the node itself first, that parameters belong to: command, item,
        ''' data_provider, cmd_item_parameters or cmd_data_provider_parameters; Nothing if there is
        ''' none. (The callers pass False as iParentOnly.)
        ''' </summary>
        Public Shared Function GetBIContextElement(ByVal iNode As XmlElement, ByVal iParentOnly As Boolean) As XmlElement
            Dim tNode As XmlNode = iNode
            While TypeOf tNode Is XmlElement
                Select Case tNode.LocalName
                    Case "command", "item", "data_provider", "cmd_item_parameters", "cmd_data_provider_parameters"
                        Return CType(tNode, XmlElement)
                End Select
                tNode = tNode.ParentNode
            End While
            Return Nothing
        End Function

        ''' <summary>The bi:item whose name the reference parameter holds as its value, in the reference's document.</summary>
        Public Shared Function dereferenceItemRefToItemNode(ByVal iRefNode As XmlElement) As XmlElement
            Return Dereference(iRefNode, "item")
        End Function

        Public Shared Function dereferenceDPRefToDPNode(ByVal iRefNode As XmlElement) As XmlElement
            Return Dereference(iRefNode, "data_provider")
        End Function

        Private Shared Function Dereference(ByVal iRefNode As XmlElement, ByVal iLocalName As String) As XmlElement
            For Each tNode As XmlElement In iRefNode.OwnerDocument.GetElementsByTagName(iLocalName, BINamespaceManager.STR_NAMESPACE_BI)
                If tNode.GetAttribute("name") = iRefNode.GetAttribute("value") Then Return tNode
            Next
            Return Nothing
        End Function

        ''' <summary>Drops the bi:param children that the metadata of the parameter set's type does not know.</summary>
        Public Shared Sub RemoveSpuriosBIParamChildNodes(ByVal iNode As XmlElement)
            Dim tMD As WADcMDParam = WADcMDParam.ForType(iNode.GetAttribute("type"))
            If tMD Is Nothing Then Return
            For Each tParam As XmlElement In iNode.SelectNodes("bi:param", BINamespaceManager.xmlnsmgr).Cast(Of XmlElement).ToList()
                If tMD.Child(tParam.GetAttribute("name")) Is Nothing Then iNode.RemoveChild(tParam)
            Next
        End Sub

        ''' <summary>Keeps only the bi:param children of the document element, the parameters a service returned.</summary>
        Public Shared Sub RemoveBIParamChildNodes(ByVal iDoc As BExXMLDoc)
            For Each tChild As XmlNode In iDoc.DocumentElement.ChildNodes.Cast(Of XmlNode).ToList()
                If Not IsBIElement(tChild, "param") Then iDoc.DocumentElement.RemoveChild(tChild)
            Next
        End Sub

        ''' <summary>Copies the children of iSource into iTarget; a parameter replaces the target's parameter of that name.</summary>
        Public Shared Sub CopyChildren(ByVal iTarget As XmlElement, ByVal iSource As XmlElement)
            For Each tChild As XmlNode In iSource.ChildNodes
                If IsBIElement(tChild, "param") Then
                    Dim tOld As XmlElement = Simple.getParameterNode(iTarget, CType(tChild, XmlElement).GetAttribute("name"))
                    If tOld IsNot Nothing Then iTarget.RemoveChild(tOld)
                End If
                iTarget.AppendChild(iTarget.OwnerDocument.ImportNode(tChild, True))
            Next
        End Sub

        ''' <summary>Parses XML whose bi prefix may be undeclared. (The callers pass Nothing as iNsMgr.)</summary>
        Public Shared Function LoadXMLForcingNamespaces(ByVal iXML As String, ByVal iNsMgr As XmlNamespaceManager) As BExXMLDoc
            Dim tMgr As New XmlNamespaceManager(New NameTable)
            tMgr.AddNamespace("bi", BINamespaceManager.STR_NAMESPACE_BI)
            Dim tDoc As New BExXMLDoc
            Using tReader As XmlReader = XmlReader.Create(New StringReader(iXML), New XmlReaderSettings, New XmlParserContext(tMgr.NameTable, tMgr, Nothing, XmlSpace.None))
                tDoc.Load(tReader)
            End Using
            Return tDoc
        End Function

        ''' <summary>True when the text is XML whose root element is in the bi namespace.</summary>
        Public Shared Function isBIXMLSubTree(ByVal iXML As String) As Boolean
            Try
                Dim tDoc As New XmlDocument
                tDoc.LoadXml(iXML)
                Return tDoc.DocumentElement.NamespaceURI = BINamespaceManager.STR_NAMESPACE_BI
            Catch ex As XmlException
                Return False
            End Try
        End Function

        ''' <summary>A document whose root bi:fragment holds the given XML; Nothing when it does not parse.</summary>
        Public Shared Function MakeBIXMLFragmentRootXMLDocument(ByVal iXML As String) As XmlDocument
            If iXML.StartsWith("<?xml") Then iXML = iXML.Substring(iXML.IndexOf("?>") + 2)
            Dim tDoc As New BExXMLDoc
            Try
                tDoc.LoadXml("<bi:fragment " & BINamespaceManager.standardnmsdeclaration & ">" & iXML & "</bi:fragment>")
            Catch ex As XmlException
                Return Nothing
            End Try
            Return tDoc
        End Function

        ''' <summary>A copy of the document without the namespace declarations that repeat one in scope.</summary>
        Public Shared Function Canonize(ByVal iDoc As XmlDocument) As XmlDocument
            Dim tOut As New StringWriter
            Using tWriter As XmlWriter = XmlWriter.Create(tOut, New XmlWriterSettings With {.NamespaceHandling = NamespaceHandling.OmitDuplicates, .OmitXmlDeclaration = True})
                iDoc.Save(tWriter)
            End Using
            Dim tDoc As New BExXMLDoc
            tDoc.LoadXml(tOut.ToString)
            Return tDoc
        End Function

        Public Shared Function StripBINSPDeclaration(ByVal iXML As String) As String
            Return iXML.Replace(" " & BINamespaceManager.standardnmsdeclaration, "")
        End Function

    End Class

    ''' <summary>Simple access to the parameters of an element.</summary>
    Public Class WADsBIXDocSimple

        ''' <summary>The bi:param child of that name, or Nothing.</summary>
        Public Function getParameterNode(ByVal iNode As XmlElement, ByVal iParamName As String) As XmlElement
            For Each tChild As XmlNode In iNode.ChildNodes
                If WADsBIXDoc.IsBIElement(tChild, "param") AndAlso CType(tChild, XmlElement).GetAttribute("name") = iParamName Then Return CType(tChild, XmlElement)
            Next
            Return Nothing
        End Function

        ''' <summary>The value of the bi:param child of that name, or iDefault when it has none.</summary>
        Public Function getParameterValueOrDefault(ByVal iNode As XmlElement, ByVal iParamName As String, ByVal iDefault As String) As String
            Dim tParam As XmlElement = getParameterNode(iNode, iParamName)
            If tParam Is Nothing OrElse Not tParam.HasAttribute("value") Then Return iDefault
            Return tParam.GetAttribute("value")
        End Function

    End Class

End Namespace
