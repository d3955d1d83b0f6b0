Imports System.Xml
Imports com.sap.bi.et.wad.WADServices

Namespace Global.com.sap.bi.et.wad.pageobjects

    ''' <summary>A reusable web item of the library: a bi:item with islibitem="true", kept in a document of its own.</summary>
    Public Class WebLibItem
        Friend ReadOnly Node As XmlElement

        Friend Sub New(ByVal iNode As XmlElement)
            Node = iNode
        End Sub

        Public ReadOnly Property Type() As String
            Get
                Return Node.GetAttribute("type")
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The local cache of the reusable web items (the library lives in the repository; whoever
    ''' loads an item registers it here), and the defaults of items.
    ''' </summary>
    Public Class WebLibItemFactory

        Private Shared sItems As New Hashtable

        ''' <summary>Raised when an editor has changed the element of an item, so that dialogs showing it refresh.</summary>
        Public Shared Event EventItemTagUpdated(ByVal iItemTag As XmlElement)

        Public Shared Sub RaiseEventItemTagUpdated(ByVal iItemNode As XmlElement)
            RaiseEvent EventItemTagUpdated(iItemNode)
        End Sub

        ''' <summary>Keeps a loaded reusable item under its technical name (@name).</summary>
        Public Shared Function Register(ByVal iItemNode As XmlElement) As WebLibItem
            Dim tItem As New WebLibItem(iItemNode)
            sItems(iItemNode.GetAttribute("name")) = tItem
            Return tItem
        End Function

        Public Shared Function FindWebLibItemByTechName(ByVal iTechName As String) As WebLibItem
            Return CType(sItems(iTechName), WebLibItem)
        End Function

        Public Shared Function GetReusableWebItem(ByVal iName As String) As WebLibItem
            Return FindWebLibItemByTechName(iName)
        End Function

        ''' <summary>The defaults of an item: the default tree of its type's metadata.</summary>
        Public Shared Function getMergedPreviousNode(ByVal iItemNode As XmlElement) As XmlElement
            Return WADsMDItemMetaDataParameter.GetMDItemDefaultTree(iItemNode.GetAttribute("type"))
        End Function

    End Class

End Namespace
