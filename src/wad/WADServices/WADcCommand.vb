Imports System.Xml
Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.wad.WADServices

    ''' <summary>
    ''' Commands that set the parameters of their target item or data provider: the metadata of
    ''' their type says sets="ITE" or sets="DP", and the command holds the parameters in a
    ''' cmd_item_parameters or cmd_data_provider_parameters child whose @type is the target's type.
    ''' The functions (not the Align subs) accept Nothing for the command.
    ''' </summary>
    Public Class WADcCommand

        Public Enum EnumSetMItemCommandType
            setMItemNoType
            setItemParameters
            setDPParameters
        End Enum

        Public Shared Function GetSetMItemType(ByVal iNode As XmlElement) As EnumSetMItemCommandType
            If iNode Is Nothing Then Return EnumSetMItemCommandType.setMItemNoType
            Dim tEntry As WADcMetadata.MItemEntry = WADcMetadata.getMItem(iNode.GetAttribute("type"))
            If tEntry Is Nothing Then Return EnumSetMItemCommandType.setMItemNoType
            Select Case tEntry.SetsClass
                Case "ITE"
                    Return EnumSetMItemCommandType.setItemParameters
                Case "DP"
                    Return EnumSetMItemCommandType.setDPParameters
            End Select
            Return EnumSetMItemCommandType.setMItemNoType
        End Function

        Public Shared Function IsSetMItemParameterCommand(ByVal iNode As XmlElement) As Boolean
            Return GetSetMItemType(iNode) <> EnumSetMItemCommandType.setMItemNoType
        End Function

        Public Shared Function IsSetItemParameterCommand(ByVal iNode As XmlElement) As Boolean
            Return GetSetMItemType(iNode) = EnumSetMItemCommandType.setItemParameters
        End Function

        Public Shared Function IsSetDPParameterCommand(ByVal iNode As XmlElement) As Boolean
            Return GetSetMItemType(iNode) = EnumSetMItemCommandType.setDPParameters
        End Function

        ''' <summary>A set-parameters command that does nothing but set them: all its own parameters name its target.</summary>
        Public Shared Function IsSetMItemOnlyParameterCommand(ByVal iNode As XmlElement) As Boolean
            If Not IsSetMItemParameterCommand(iNode) Then Return False
            For Each tMD As WADcMDParam In WADcMDParam.ForType(iNode.GetAttribute("type")).Children
                If tMD.Group <> WADsMDItemMetaDataParameter.cTargetGroup Then Return False
            Next
            Return True
        End Function

        ''' <summary>The cmd_item_parameters or cmd_data_provider_parameters child, or Nothing.</summary>
        Public Shared Function getMItemParameterNode(ByVal iNode As XmlElement) As XmlElement
            If iNode Is Nothing Then Return Nothing
            For Each tChild As XmlNode In iNode.ChildNodes
                If tChild.LocalName = "cmd_item_parameters" OrElse tChild.LocalName = "cmd_data_provider_parameters" Then Return CType(tChild, XmlElement)
            Next
            Return Nothing
        End Function

        ''' <summary>Gives the command a parameter set for targets of that type, keeping the parameters the type knows.</summary>
        Public Shared Sub AlignMItemParameterNodeCreating(ByVal iNode As XmlElement, ByVal iType As String)
            Dim tParams As XmlElement = ParameterNodeCreating(iNode)
            If tParams.GetAttribute("type") <> iType Then tParams.SetAttribute("type", iType)
            WADsBIXDoc.RemoveSpuriosBIParamChildNodes(tParams)
        End Sub

        ''' <summary>Sets an attribute (e.g. changetype) of the command's parameter set, creating the set if needed.</summary>
        Public Shared Sub AlignMItemParameterNodeCreating(ByVal iNode As XmlElement, ByVal iAttributeName As String, ByVal iAttributeValue As String)
            ParameterNodeCreating(iNode).SetAttribute(iAttributeName, iAttributeValue)
        End Sub

        Private Shared Function ParameterNodeCreating(ByVal iNode As XmlElement) As XmlElement
            Dim tParams As XmlElement = getMItemParameterNode(iNode)
            If tParams Is Nothing Then
                Dim tName As String = If(IsSetDPParameterCommand(iNode), "cmd_data_provider_parameters", "cmd_item_parameters")
                tParams = iNode.OwnerDocument.CreateElement("bi", tName, BINamespaceManager.STR_NAMESPACE_BI)
                iNode.AppendChild(tParams)
            End If
            Return tParams
        End Function

    End Class

End Namespace
