Imports System.Xml
Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.wad.WADServices

    ''' <summary>
    ''' The metadata of a parameter: a param element of data\metadata.xml (name, type, group,
    ''' default, mandatory, F4 type, open-dialog type, XSD source, sample XML and the nested
    ''' parameters of a CHOICE, COMPOSITE or LIST). The metadata of a whole item, data provider or
    ''' command type (its mitem element) has the same shape: its parts are the type's parameters.
    ''' </summary>
    Public Class WADcMDParam

        Private Shared sCache As New Hashtable
        Private ReadOnly mNode As XmlElement
        Private mChildren As ArrayList

        Private Sub New(ByVal iNode As XmlElement)
            mNode = iNode
        End Sub

        Friend Shared Function FromNode(ByVal iNode As XmlElement) As WADcMDParam
            If Not sCache.ContainsKey(iNode) Then sCache(iNode) = New WADcMDParam(iNode)
            Return CType(sCache(iNode), WADcMDParam)
        End Function

        ''' <summary>The metadata of an item, data provider or command type, or Nothing.</summary>
        Friend Shared Function ForType(ByVal iType As String) As WADcMDParam
            Dim tEntry As WADcMetadata.MItemEntry = WADcMetadata.getMItem(iType)
            If tEntry Is Nothing Then Return Nothing
            Return FromNode(tEntry.Node)
        End Function

        ''' <summary>The metadata of a bi:param element of a template, found by its path below its context element.</summary>
        Public Shared Function getMDParam(ByVal iParamNode As XmlElement) As WADcMDParam
            Dim tContext As XmlElement = WADsBIXDoc.GetBIContextElement(iParamNode, False)
            If tContext Is Nothing Then Return Nothing
            Dim tNames As New Stack
            Dim tNode As XmlNode = iParamNode
            While tNode IsNot tContext
                tNames.Push(CType(tNode, XmlElement).GetAttribute("name"))
                tNode = tNode.ParentNode
            End While
            Dim tMD As WADcMDParam = ForType(tContext.GetAttribute("type"))
            For Each tName As String In tNames
                If tMD Is Nothing Then Return Nothing
                tMD = tMD.Child(tName)
            Next
            Return tMD
        End Function

        Friend ReadOnly Property Name() As String
            Get
                Return mNode.GetAttribute("name")
            End Get
        End Property

        ''' <summary>STRING, INTEGER, BOOLEAN, TECHNAME, TEXT, URL, COMMAND, ITEM_REF, DATA_PROVIDER_REF, CHOICE, COMPOSITE, LIST; "" for a whole type.</summary>
        Public Function ParamType() As Object
            Return mNode.GetAttribute("type")
        End Function

        Friend ReadOnly Property IsStructure() As Boolean
            Get
                Select Case CStr(ParamType())
                    Case "CHOICE", "COMPOSITE", "LIST"
                        Return True
                End Select
                Return False
            End Get
        End Property

        Friend ReadOnly Property Group() As String
            Get
                Return mNode.GetAttribute("group")
            End Get
        End Property

        Friend ReadOnly Property HasDefault() As Boolean
            Get
                Return mNode.HasAttribute("default")
            End Get
        End Property

        Friend ReadOnly Property DefaultValue() As String
            Get
                Return mNode.GetAttribute("default")
            End Get
        End Property

        Public ReadOnly Property MANDATORY() As Boolean
            Get
                Return mNode.GetAttribute("mandatory") = "true"
            End Get
        End Property

        Public ReadOnly Property F4TYPE() As String
            Get
                Return mNode.GetAttribute("f4")
            End Get
        End Property

        Public ReadOnly Property IsOpenDialog() As Boolean
            Get
                Return OD_Type <> ""
            End Get
        End Property

        Public ReadOnly Property OD_Type() As String
            Get
                Return mNode.GetAttribute("od")
            End Get
        End Property

        Public ReadOnly Property XSDSource() As String
            Get
                Return mNode.GetAttribute("xsd")
            End Get
        End Property

        Public ReadOnly Property SampleXML() As String
            Get
                Return mNode.GetAttribute("sample")
            End Get
        End Property

        ''' <summary>The path of names from the type down to the parameter, with its type: "DROPDOWN_ITEM/DATA_BINDING_TYPE (CHOICE)".</summary>
        Public ReadOnly Property DEBUGSTRING() As String
            Get
                Dim tPath As String = Name
                Dim tNode As XmlNode = mNode.ParentNode
                While TypeOf tNode Is XmlElement
                    tPath = CType(tNode, XmlElement).GetAttribute("name") & "/" & tPath
                    tNode = tNode.ParentNode
                End While
                Return tPath.TrimStart("/"c) & " (" & CStr(ParamType()) & ")"
            End Get
        End Property

        ''' <summary>The nested parameters: the options of a CHOICE, the parts of a COMPOSITE or a type, the entry of a LIST.</summary>
        Friend ReadOnly Property Children() As ArrayList
            Get
                If mChildren Is Nothing Then
                    mChildren = New ArrayList
                    For Each tChild As XmlElement In mNode.SelectNodes("param")
                        mChildren.Add(FromNode(tChild))
                    Next
                End If
                Return mChildren
            End Get
        End Property

        Friend Function Child(ByVal iName As String) As WADcMDParam
            For Each tChild As WADcMDParam In Children
                If tChild.Name = iName Then Return tChild
            Next
            Return Nothing
        End Function

    End Class

End Namespace
