Imports System.Xml

Namespace Global.com.sap.bi.et.wad.wadconst

    ''' <summary>
    ''' The designer's metadata, read from data\metadata.xml beside the library:
    ''' mitem elements are the web items (class ITE), data providers (DP) and commands (CMD) with
    ''' their parameters (param elements, described in the file); nonmitem elements the patterns (PAT, IPA), templates (TPL) and web
    ''' applications (NTA) that a new template can start from; itemdata elements further data of
    ''' a type, such as the transform (PTT) that expands a pattern.
    ''' </summary>
    Public Class WADcMetadata

        Public Class MItemEntry
            Friend ReadOnly Node As XmlElement

            Friend Sub New(ByVal iNode As XmlElement)
                Node = iNode
            End Sub

            Public ReadOnly Property MItemName() As String
                Get
                    Return Node.GetAttribute("name")
                End Get
            End Property

            Public ReadOnly Property ItemClass() As String
                Get
                    Return Node.GetAttribute("class")
                End Get
            End Property

            Public ReadOnly Property ItemAlias() As String
                Get
                    Return Node.GetAttribute("alias")
                End Get
            End Property

            Public ReadOnly Property Caption() As String
                Get
                    Return Node.GetAttribute("caption")
                End Get
            End Property

            Public ReadOnly Property Description() As String
                Get
                    Return Node.GetAttribute("description")
                End Get
            End Property

            Public ReadOnly Property Groupname() As String
                Get
                    Return Node.GetAttribute("group")
                End Get
            End Property

            ''' <summary>For a command that sets the parameters of its target: the class (ITE, DP) of the target.</summary>
            Friend ReadOnly Property SetsClass() As String
                Get
                    Return Node.GetAttribute("sets")
                End Get
            End Property
        End Class

        Public Class MItemDataEntry
            Private ReadOnly mNode As XmlElement

            Friend Sub New(ByVal iNode As XmlElement)
                mNode = iNode
            End Sub

            Public ReadOnly Property Data() As String
                Get
                    Return mNode.InnerText
                End Get
            End Property
        End Class

        Public Const cMetadataFile As String = "data\metadata.xml"

        ''' <summary>The MItems (items, data providers, commands) by name.</summary>
        Public Shared hshMItems As New Hashtable
        Private Shared hshNonMItems As New Hashtable
        Private Shared mItemData As XmlNodeList

        Shared Sub New()
            Dim tDoc As XmlDocument = Resources.LoadConfig(cMetadataFile)
            For Each tNode As XmlElement In tDoc.DocumentElement.SelectNodes("mitem")
                hshMItems(tNode.GetAttribute("name")) = New MItemEntry(tNode)
            Next
            For Each tNode As XmlElement In tDoc.DocumentElement.SelectNodes("nonmitem")
                hshNonMItems(tNode.GetAttribute("name")) = New MItemEntry(tNode)
            Next
            mItemData = tDoc.DocumentElement.SelectNodes("itemdata")
        End Sub

        Public Shared Function getMItem(ByVal iName As String) As MItemEntry
            Return CType(hshMItems(iName), MItemEntry)
        End Function

        Public Shared Function hasNonMItem(ByVal iName As String) As Boolean
            Return hshNonMItems.ContainsKey(iName)
        End Function

        Public Shared Function getNonMItem(ByVal iName As String) As MItemEntry
            Return CType(hshNonMItems(iName), MItemEntry)
        End Function

        ''' <summary>The entry of any kind, MItem or not, or Nothing.</summary>
        Public Shared Function getAllMItem(ByVal iName As String) As Object
            If hshMItems.ContainsKey(iName) Then Return hshMItems(iName)
            Return hshNonMItems(iName)
        End Function

        Public Shared Function hasAllMItem(ByVal iName As String) As Boolean
            Return getAllMItem(iName) IsNot Nothing
        End Function

        ''' <summary>The first data of that kind for the type. (The callers pass -1 as iIndex.)</summary>
        Public Shared Function getItemData(ByVal iName As String, ByVal iDataType As String, ByVal iIndex As Integer) As MItemDataEntry
            For Each tNode As XmlElement In mItemData
                If tNode.GetAttribute("name") = iName AndAlso tNode.GetAttribute("type") = iDataType Then Return New MItemDataEntry(tNode)
            Next
            Return Nothing
        End Function

    End Class

End Namespace
