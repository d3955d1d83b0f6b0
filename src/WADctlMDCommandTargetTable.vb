' Provides two property tables for a command node in the web template XML. One shows the command
' node itself with the PGR_COMMAND_TARGET group filter. The other shows the parameter node of the
' item or data provider that the command targets. The parameter table keeps the command node as
' its own MDItemNode but hands the resolved parameter node to the base class. It creates that
' parameter node from the target's type when it does not exist yet.
Imports System.Xml
Imports com.sap.bi.et
Imports com.sap.bi.et.wad.WADServices
Imports com.sap.bi.et.common.appl

Friend Class WADctlMDCommandParameterTable
    Inherits WADctlMDItemPropertiesTable

    ''' <summary>
    ''' Holds the command node as it was assigned, while the base class may hold the resolved
    ''' parameter node, so the getter returns what the caller set rather than what the grid shows.
    ''' </summary>
    Private mMItemNode As XmlElement

    Public Overrides Property MDItemNode() As XmlElement
        Get
            Return mMItemNode
        End Get
        Set(ByVal Value As XmlElement)
            ' Assigning the same node again is skipped, except for commands matched by
            ' IsSetMItemParameterCommand. Those are always reprocessed, so a parameter node
            ' created or replaced since the last call is picked up.
            If (Not (mMItemNode Is Value)) OrElse (WADcCommand.IsSetMItemParameterCommand(Value)) Then
                mMItemNode = Value
                Dim lParameterNodeViaMItem As Boolean = WADcCommand.IsSetItemParameterCommand(Value)
                If lParameterNodeViaMItem Then
                    Value = WADcCommand.getMItemParameterNode(Value)
                    If Value Is Nothing Then
                        ' %NV% is the default returned when TARGET_ITEM_REF is absent, so it marks
                        ' a command with no target item.
                        Dim lTargetItemRef As String = WADsBIXDoc.Simple().getParameterValueOrDefault(mMItemNode, "TARGET_ITEM_REF", "%NV%")
                        If Not lTargetItemRef = "%NV%" Then
                            ' Looks up the target item by its name attribute anywhere in the
                            ' owning document, using the BI namespace manager to resolve the bi
                            ' prefix.
                            Dim lTargetItem As XmlElement = mMItemNode.OwnerDocument.SelectSingleNode("//bi:item[@name='" + lTargetItemRef + "']", wadconst.BINamespaceManager.xmlnsmgr)
                            If Not lTargetItem Is Nothing Then
                                Dim ltargetItemType As String = lTargetItem.GetAttribute("type")
                                If Not ltargetItemType = String.Empty Then
                                    ' The parameter node is only created when metadata exists for
                                    ' the target type; otherwise Value stays Nothing and the
                                    ' assert below fires.
                                    If Not (wadconst.WADcMetadata.getAllMItem(ltargetItemType) Is Nothing) Then
                                        WADcCommand.AlignMItemParameterNodeCreating(mMItemNode, ltargetItemType)
                                    End If
                                End If
                            End If
                        End If
                        ' Reads the node again after the possible creation; for a target item of a
                        ' known type, the node created just above is found here.
                        Value = WADcCommand.getMItemParameterNode(mMItemNode)
                    End If
                    Log.Debug.Assert(Not Value Is Nothing, "No information provided", "")
                ElseIf WADcCommand.IsSetDPParameterCommand(Value) Then
                    Value = WADcCommand.getMItemParameterNode(Value)
                    If Value Is Nothing Then
                        ' Uses the same fallback as for items, but the target is a
                        ' bi:data_provider named by TARGET_DATA_PROVIDER_REF, and an empty
                        ' reference is rejected as well as %NV%.
                        Dim lTargetDPRef As String = WADsBIXDoc.Simple().getParameterValueOrDefault(mMItemNode, "TARGET_DATA_PROVIDER_REF", "%NV%")
                        If Not lTargetDPRef = String.Empty AndAlso Not lTargetDPRef = "%NV%" Then
                            Dim lTargetDP As XmlElement = mMItemNode.OwnerDocument.SelectSingleNode("//bi:data_provider[@name='" + lTargetDPRef + "']", wadconst.BINamespaceManager.xmlnsmgr)
                            If Not lTargetDP Is Nothing Then
                                Dim lTargetDPType = lTargetDP.GetAttribute("type")
                                If Not lTargetDPType = String.Empty Then
                                    If Not (wadconst.WADcMetadata.getAllMItem(lTargetDPType) Is Nothing) Then
                                        WADcCommand.AlignMItemParameterNodeCreating(mMItemNode, lTargetDPType)
                                    End If
                                End If
                            End If
                        End If
                        Value = WADcCommand.getMItemParameterNode(mMItemNode)
                    End If
                    Log.Debug.Assert(Not Value Is Nothing, "No information provided", "")
                End If
                ' PGR_COMMAND_TARGET is passed as the second argument here, the reverse of the
                ' position used by WADctlMDCommandTargetTable.
                Me.SetGroupFilter(Nothing, New String() {"PGR_COMMAND_TARGET"})
                ' SetItemNode refreshes the grid only when the resolved node differs from the one
                ' shown; for other command kinds Value is still the command node itself.
                SetItemNode(Value)
            End If
        End Set
    End Property

End Class

Friend Class WADctlMDCommandTargetTable
    Inherits WADctlMDItemPropertiesTable

    Private mMItemNode As XmlElement

    Public Overrides Property MDItemNode() As XmlElement
        Get
            Return mMItemNode
        End Get
        Set(ByVal Value As XmlElement)
            ' Only a different node triggers a refresh, and the command node itself is what gets
            ' displayed.
            If (Not (mMItemNode Is Value)) Then
                mMItemNode = Value
                Me.SetGroupFilter(New String() {"PGR_COMMAND_TARGET"}, Nothing)
                SetItemNode(mMItemNode)
            End If
        End Set
    End Property

End Class
