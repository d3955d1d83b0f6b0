Imports System.Xml
Imports com.sap.bi.et.common.BExXMLServices
Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.wad.WADServices

    ''' <summary>
    ''' The parameters of a context element (bi:item, bi:data_provider, bi:command,
    ''' cmd_item_parameters, cmd_data_provider_parameters) as the metadata of its type describes
    ''' them, with the values its bi:param elements hold and the defaults of the previous
    ''' (default) tree beside them.
    ''' </summary>
    Public Class WADcParameterSet

        Private mRoot As WADcParameterInstance

        ''' <summary>iTemplate is the template the context lies in; the context's own document serves all lookups.</summary>
        Public Shared Function getParameterSet(ByVal iContext As XmlElement, ByVal iPrevious As XmlElement, ByVal iTemplate As pageobjects.WebTemplate) As WADcParameterSet
            Dim tSet As New WADcParameterSet
            tSet.mRoot = New WADcParameterInstance(WADcMDParam.ForType(iContext.GetAttribute("type")), iContext, iPrevious)
            Return tSet
        End Function

        ''' <summary>The instance that shows the node: the root for the context element itself, else the one of that bi:param.</summary>
        Public Function getParameterInstanceOfChildNode(ByVal iNode As XmlElement) As WADcParameterInstance
            Return Find(mRoot, iNode)
        End Function

        Private Shared Function Find(ByVal iInstance As WADcParameterInstance, ByVal iNode As XmlElement) As WADcParameterInstance
            If iInstance.Node Is iNode Then Return iInstance
            For Each tChild As WADcParameterInstance In iInstance.Children
                Dim tFound As WADcParameterInstance = Find(tChild, iNode)
                If tFound IsNot Nothing Then Return tFound
            Next
            Return Nothing
        End Function

    End Class

    ''' <summary>
    ''' One parameter of a parameter set: its metadata, its bi:param element (Nothing until a value
    ''' is set) and the element of the previous tree that holds its default. The root instance
    ''' stands for the context element; its children are the type's parameters, a CHOICE has the
    ''' chosen option as its child, a COMPOSITE its parts, a LIST one child per entry.
    ''' </summary>
    Public Class WADcParameterInstance

        Private ReadOnly mParent As WADcParameterInstance
        Private ReadOnly mMD As WADcMDParam
        ' For the entry of a LIST: its position among the entries; -1 otherwise.
        Private ReadOnly mEntry As Integer = -1
        Private mNode As XmlElement
        Private ReadOnly mPrevious As XmlElement

        Friend Sub New(ByVal iMD As WADcMDParam, ByVal iContext As XmlElement, ByVal iPrevious As XmlElement)
            mMD = iMD
            mNode = iContext
            mPrevious = iPrevious
        End Sub

        Private Sub New(ByVal iParent As WADcParameterInstance, ByVal iMD As WADcMDParam, ByVal iEntry As Integer)
            mParent = iParent
            mMD = iMD
            mEntry = iEntry
            mNode = FindIn(iParent.Node)
            mPrevious = FindIn(iParent.PreviousNode)
        End Sub

        ''' <summary>This parameter's bi:param among the children of iParent (the entry's for a LIST entry).</summary>
        Private Function FindIn(ByVal iParent As XmlElement) As XmlElement
            If iParent Is Nothing Then Return Nothing
            Dim tPos As Integer = 0
            For Each tChild As XmlNode In iParent.ChildNodes
                If WADsBIXDoc.IsBIElement(tChild, "param") AndAlso CType(tChild, XmlElement).GetAttribute("name") = ParamName Then
                    If tPos = Math.Max(mEntry, 0) Then Return CType(tChild, XmlElement)
                    tPos += 1
                End If
            Next
            Return Nothing
        End Function

        Friend ReadOnly Property Children() As ArrayList
            Get
                Dim tChildren As New ArrayList
                If mMD Is Nothing Then Return tChildren
                Select Case CStr(PARAMTYPE)
                    Case "CHOICE"
                        Dim tOption As WADcMDParam = mMD.Child(Value)
                        If tOption IsNot Nothing Then tChildren.Add(New WADcParameterInstance(Me, tOption, -1))
                    Case "LIST"
                        If mNode IsNot Nothing Then
                            Dim tEntryMD As WADcMDParam = CType(mMD.Children(0), WADcMDParam)
                            Dim tCount As Integer = mNode.SelectNodes("bi:param[@name='" & tEntryMD.Name & "']", BINamespaceManager.xmlnsmgr).Count
                            For i As Integer = 0 To tCount - 1
                                tChildren.Add(New WADcParameterInstance(Me, tEntryMD, i))
                            Next
                        End If
                    Case Else
                        For Each tMD As WADcMDParam In mMD.Children
                            tChildren.Add(New WADcParameterInstance(Me, tMD, -1))
                        Next
                End Select
                Return tChildren
            End Get
        End Property

        Public ReadOnly Property MDParam() As WADcMDParam
            Get
                Return mMD
            End Get
        End Property

        Public ReadOnly Property ParamName() As String
            Get
                If mParent Is Nothing Then Return ContextNode.GetAttribute("type")
                Return mMD.Name
            End Get
        End Property

        Public ReadOnly Property PARAMTYPE() As Object
            Get
                If mMD Is Nothing Then Return ""
                Return mMD.ParamType()
            End Get
        End Property

        ''' <summary>The context element (item, data provider, command, cmd_*_parameters) the parameter belongs to.</summary>
        Public ReadOnly Property ContextNode() As XmlElement
            Get
                If mParent Is Nothing Then Return mNode
                Return mParent.ContextNode
            End Get
        End Property

        Public ReadOnly Property Node() As XmlElement
            Get
                Return mNode
            End Get
        End Property

        ''' <summary>The element of the previous tree that holds this parameter's default, or Nothing.</summary>
        Public ReadOnly Property PreviousNode() As XmlElement
            Get
                Return mPrevious
            End Get
        End Property

        Public ReadOnly Property hasValue() As Boolean
            Get
                Return mNode IsNot Nothing AndAlso (mNode.HasAttribute("value") OrElse mNode.HasChildNodes)
            End Get
        End Property

        ''' <summary>The parameter's own value, else its default (from the previous tree, else from the metadata), else "".</summary>
        Public ReadOnly Property Value() As String
            Get
                If mNode IsNot Nothing AndAlso mNode.HasAttribute("value") Then Return mNode.GetAttribute("value")
                Return DefaultValue
            End Get
        End Property

        ''' <summary>The default shown beside the value: the previous tree's value, else the metadata's default.</summary>
        Friend ReadOnly Property DefaultValue() As String
            Get
                If mPrevious IsNot Nothing AndAlso mPrevious.HasAttribute("value") Then Return mPrevious.GetAttribute("value")
                If mMD IsNot Nothing Then Return mMD.DefaultValue
                Return ""
            End Get
        End Property

        ''' <summary>The text that was set with the value (@text), or "".</summary>
        Friend ReadOnly Property Text() As String
            Get
                If mNode Is Nothing Then Return ""
                Return mNode.GetAttribute("text")
            End Get
        End Property

        ''' <summary>The XML content of the parameter (e.g. a mapping document held as its child), or "".</summary>
        Public ReadOnly Property ValueXML() As String
            Get
                If mNode Is Nothing Then Return ""
                Return mNode.InnerXml
            End Get
        End Property

        Public Sub SetValueXML(ByVal iXML As String)
            createNode()
            mNode.InnerXml = iXML
        End Sub

        ''' <summary>
        ''' Makes sure the bi:param exists, creating it (and the elements of the parameters it lies
        ''' in) where the template keeps it. Creating an option of a CHOICE chooses it.
        ''' </summary>
        Public Sub createNode()
            If mNode IsNot Nothing OrElse mParent Is Nothing Then Return
            mParent.createNode()
            Dim tParentNode As XmlElement = mParent.Node
            mNode = tParentNode.OwnerDocument.CreateElement("bi", "param", BINamespaceManager.STR_NAMESPACE_BI)
            mNode.SetAttribute("name", ParamName)
            If mMD.IsStructure Then mNode.SetAttribute("type", CStr(PARAMTYPE))
            tParentNode.AppendChild(mNode)
            If CStr(mParent.PARAMTYPE) = "CHOICE" Then tParentNode.SetAttribute("value", ParamName)
        End Sub

        Public Sub AssureNodeCreated()
            createNode()
        End Sub

        ''' <summary>Finds the bi:param again, after an editor has rebuilt the parameters of the context.</summary>
        Public Sub ReAttachNode()
            If mParent Is Nothing Then Return
            mParent.ReAttachNode()
            mNode = FindIn(mParent.Node)
        End Sub

        ''' <summary>
        ''' Sets the value (@value) and the text shown for it (@text, kept only when it says more
        ''' than the value). Choosing an option of a CHOICE drops the elements of the other options.
        ''' </summary>
        Public Sub setValue(ByVal iValue As String, ByVal iText As String)
            createNode()
            mNode.SetAttribute("value", iValue)
            If iText Is Nothing OrElse iText = "" OrElse iText = iValue Then
                mNode.RemoveAttribute("text")
            Else
                mNode.SetAttribute("text", iText)
            End If
            If CStr(PARAMTYPE) = "CHOICE" Then
                For Each tOption As XmlNode In mNode.SelectNodes("bi:param[@name!='" & iValue & "']", BINamespaceManager.xmlnsmgr).Cast(Of XmlNode).ToList()
                    mNode.RemoveChild(tOption)
                Next
            End If
        End Sub

        ''' <summary>Sets the value; iClearContent also drops what the parameter held besides it (e.g. its commands).</summary>
        Public Sub setValue(ByVal iValue As String, ByVal iClearContent As Boolean)
            createNode()
            If iClearContent Then BExXMLShared.removeAllChildren(mNode)
            setValue(iValue, iValue)
        End Sub

        ''' <summary>The XPath of the bi:param relative to the context element: bi:param[@name="A"]/bi:param[@name="B"][2].</summary>
        Public Function getParamXPathBelowContext() As String
            If mParent Is Nothing Then Return ""
            Dim tStep As String = "bi:param[@name=""" & ParamName & """]"
            If mEntry >= 0 Then tStep &= "[" & (mEntry + 1).ToString & "]"
            Dim tAbove As String = mParent.getParamXPathBelowContext()
            If tAbove = "" Then Return tStep
            Return tAbove & "/" & tStep
        End Function

        ''' <summary>The path of parameter names below the context element: A/B.</summary>
        Public Function getCompactParamXPathBelowContext() As String
            If mParent Is Nothing Then Return ""
            Dim tAbove As String = mParent.getCompactParamXPathBelowContext()
            If tAbove = "" Then Return ParamName
            Return tAbove & "/" & ParamName
        End Function

    End Class

End Namespace
