Imports System.Xml
Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.BExXMLServices
Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.wad.WADServices

    ''' <summary>What the metadata says about an item, data provider or command type as a whole.</summary>
    Public Class WADsMDItemMetaDataParameter

        ''' <summary>The parameter group of the parameters that name the target of a command.</summary>
        Friend Const cTargetGroup As String = "PGR_COMMAND_TARGET"

        ''' <summary>A type of the metadata.</summary>
        Public Class MDItem
            Friend ReadOnly Entry As WADcMetadata.MItemEntry

            Friend Sub New(ByVal iEntry As WADcMetadata.MItemEntry)
                Entry = iEntry
            End Sub
        End Class

        Public Shared Function GetMDItem(ByVal iType As String) As MDItem
            Dim tEntry As WADcMetadata.MItemEntry = WADcMetadata.getMItem(iType)
            If tEntry Is Nothing Then Return Nothing
            Return New MDItem(tEntry)
        End Function

        ''' <summary>True for a command type with parameters that name its target (an item or data provider).</summary>
        Public Shared Function isTargetedCommand(ByVal iType As String) As Boolean
            Dim tMD As WADcMDParam = WADcMDParam.ForType(iType)
            If tMD Is Nothing Then Return False
            For Each tParam As WADcMDParam In tMD.Children
                If tParam.Group = cTargetGroup Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' A new bi:item, bi:data_provider or bi:command element of the type (in a document of its
        ''' own) with a bi:param for each parameter, holding its default: a CHOICE its default
        ''' option, a COMPOSITE its parts, a LIST no entries. Nothing for a type without metadata.
        ''' </summary>
        Public Shared Function GetMDItemDefaultTree(ByVal iType As String) As XmlElement
            Dim tEntry As WADcMetadata.MItemEntry = WADcMetadata.getMItem(iType)
            If tEntry Is Nothing Then Return Nothing
            Dim tDoc As New BExXMLDoc
            Dim tName As String = "command"
            If tEntry.ItemClass = "ITE" Then tName = "item"
            If tEntry.ItemClass = "DP" Then tName = "data_provider"
            Dim tRoot As XmlElement = tDoc.CreateElement("bi", tName, BINamespaceManager.STR_NAMESPACE_BI)
            tRoot.SetAttribute("type", iType)
            tDoc.AppendChild(tRoot)
            For Each tParam As WADcMDParam In WADcMDParam.ForType(iType).Children
                AddDefault(tRoot, tParam)
            Next
            Return tRoot
        End Function

        Private Shared Sub AddDefault(ByVal iParent As XmlElement, ByVal iMD As WADcMDParam)
            Dim tParam As XmlElement = iParent.OwnerDocument.CreateElement("bi", "param", BINamespaceManager.STR_NAMESPACE_BI)
            tParam.SetAttribute("name", iMD.Name)
            If iMD.IsStructure Then tParam.SetAttribute("type", CStr(iMD.ParamType()))
            If iMD.HasDefault Then tParam.SetAttribute("value", iMD.DefaultValue)
            iParent.AppendChild(tParam)
            Select Case CStr(iMD.ParamType())
                Case "COMPOSITE"
                    For Each tPart As WADcMDParam In iMD.Children
                        AddDefault(tParam, tPart)
                    Next
                Case "CHOICE"
                    Dim tOption As WADcMDParam = iMD.Child(iMD.DefaultValue)
                    If tOption IsNot Nothing Then AddDefault(tParam, tOption)
            End Select
        End Sub

        ''' <summary>The index of the type's icon in the shared image list: by the class of the type.</summary>
        Public Shared Function MDITEMIconIndex(ByVal iType As String) As Integer
            Dim tEntry As WADcMetadata.MItemEntry = WADcMetadata.getMItem(iType)
            If tEntry Is Nothing OrElse tEntry.ItemClass = "CMD" Then Return Resources.WADImages.IconIndex_bicommand
            If tEntry.ItemClass = "DP" Then Return Resources.WADImages.IconIndex_bidataprovider
            Return Resources.WADImages.IconIndex_biitem
        End Function

        Public Shared Function MDITEMIcon(ByVal iType As String) As Bitmap
            Return BExSharedImageList.Image(MDITEMIconIndex(iType))
        End Function

    End Class

    ''' <summary>Merges parameter trees.</summary>
    Public Class WADsParameterOverride

        ''' <summary>
        ''' Gives iTarget the parameters of iOverlay it lacks: a missing bi:param is copied, a
        ''' missing value taken over, and the parts of parameters with the same value merged alike.
        ''' </summary>
        Public Shared Sub OverlayParameterSet(ByVal iTarget As XmlElement, ByVal iOverlay As XmlElement)
            If iOverlay Is Nothing Then Return
            For Each tOver As XmlNode In iOverlay.ChildNodes
                If Not WADsBIXDoc.IsBIElement(tOver, "param") Then Continue For
                Dim tOverParam As XmlElement = CType(tOver, XmlElement)
                Dim tParam As XmlElement = WADsBIXDoc.Simple.getParameterNode(iTarget, tOverParam.GetAttribute("name"))
                If tParam Is Nothing Then
                    iTarget.AppendChild(iTarget.OwnerDocument.ImportNode(tOverParam, True))
                Else
                    If Not tParam.HasAttribute("value") AndAlso tOverParam.HasAttribute("value") Then tParam.SetAttribute("value", tOverParam.GetAttribute("value"))
                    If tParam.GetAttribute("value") = tOverParam.GetAttribute("value") Then OverlayParameterSet(tParam, tOverParam)
                End If
            Next
        End Sub

    End Class

    ''' <summary>Prepares parameter sets for storing.</summary>
    Public Class WADsPrepareParameterSet

        ''' <summary>Drops the bi:param elements below the node that hold nothing: no value and no content.</summary>
        Public Shared Sub CleanseParameterSet(ByVal iNode As XmlNode)
            For Each tChild As XmlNode In iNode.ChildNodes.Cast(Of XmlNode).ToList()
                If WADsBIXDoc.IsBIElement(tChild, "param") Then
                    CleanseParameterSet(tChild)
                    If Not CType(tChild, XmlElement).HasAttribute("value") AndAlso Not tChild.HasChildNodes Then iNode.RemoveChild(tChild)
                End If
            Next
        End Sub

    End Class

    ''' <summary>Services on template documents that follow the metadata.</summary>
    Public Class WADcBIxDocMetadataAwareServices

        ''' <summary>Aligns the parameters of every item, data provider and command to the metadata of its type.</summary>
        Public Shared Sub StandardAlignments(ByVal iDoc As BExXMLDoc)
            For Each tName As String In New String() {"item", "data_provider", "command"}
                For Each tNode As XmlElement In iDoc.GetElementsByTagName(tName, BINamespaceManager.STR_NAMESPACE_BI)
                    WADsBIXDoc.RemoveSpuriosBIParamChildNodes(tNode)
                Next
            Next
        End Sub

    End Class

End Namespace
