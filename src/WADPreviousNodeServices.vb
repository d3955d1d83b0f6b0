' Finds the reference element that parameters under a BI context are compared with, choosing the
' source by the kind of context. Commands and data providers use the default tree of their type,
' library items use the merged previous node, and command default parameter blocks follow their
' command's target reference to the actual item or data provider. There the target is wrapped in a
' new document and the merged library node is overlaid on it. The exception is when the block type
' and target type differ and hasAllMItem holds for the block type; then the block type's default
' tree is returned. Nothing is returned when no context is found or its kind is unknown.
Imports System.Xml
Imports com.sap.bi.et.common.BExXMLServices
Imports com.sap.bi.et.common.appl
Imports com.sap.bi.et.wad.wadconst.WADcMetadata
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.WADServices


Public Class WADPreviousNodeServices

    'Supports:
    '   getPreviousNode (<command type="xx") for item types and DataProvider types
    '   getPreviousNode (<cmd_item_parameter type="xx" ... in command defaults
    '   getPreviousNode (<cmd_dp_parameter type="xx" ... in command defaults
    '   getPreviousNode (<item type="xx" of Library to Commands and Lib to Template
    Public Shared Function getBIPreviousElement(ByVal iNode As XmlElement) As XmlElement
        Dim iNodeParent As XmlElement
        iNodeParent = WADsBIXDoc.GetBIContextElement(iNode, False)
        ' A node outside any BI context gets Nothing, which callers must handle.
        If iNodeParent Is Nothing Then Return Nothing

        Select Case iNodeParent.LocalName
            Case "command" 'Commands
                ' Both command and data_provider contexts use the metadata default tree for their
                ' type attribute.
                Return WADsMDItemMetaDataParameter.GetMDItemDefaultTree(iNodeParent.GetAttribute("type"))
            Case "data_provider" 'Commands
                Return WADsMDItemMetaDataParameter.GetMDItemDefaultTree(iNodeParent.GetAttribute("type"))
            Case "item" 'Library
                ' Library items use the merged previous node built by WebLibItemFactory instead of
                ' a default tree.
                Return WebLibItemFactory.getMergedPreviousNode(iNodeParent)
            Case "cmd_item_parameters" 'Library
                Dim iType As String
                iType = iNodeParent.GetAttribute("type")

                'CURRENTLY in Command Defaults the context of a parameter is always a *command* regardless of the creation type of the parameter
                Dim iCommandNode As XmlElement
                ' The parameter block's parent is taken as the command; assigning it to an
                ' XmlElement relies on that parent being an element.
                iCommandNode = iNodeParent.ParentNode
                Log.Debug.Assert(iCommandNode IsNot Nothing, "No information provided", "")
                Dim maintargetitemrefNode As XmlElement
                ' Without a TARGET_ITEM_REF parameter on the command there is no target, and the
                ' default tree of the block's type is returned at the end.
                maintargetitemrefNode = WADsBIXDoc.Simple.getParameterNode(iCommandNode, "TARGET_ITEM_REF")

                If maintargetitemrefNode IsNot Nothing Then
                    Dim iTargetItem As XmlElement
                    iTargetItem = WADsBIXDoc.dereferenceItemRefToItemNode(maintargetitemrefNode)

                    If iTargetItem IsNot Nothing Then
                        'Get parameters from item
                        Dim cmndid As String
                        Dim tgtitmid As String
                        Dim tgtitmel As XmlElement
                        Dim tgtDoc As XmlDocument
                        cmndid = iType
                        tgtitmid = iTargetItem.GetAttribute("type")

                        ' Example: a block of type "A" targeting an item of type "B"; if
                        ' hasAllMItem("A") is true the default tree of "A" is returned, otherwise
                        ' processing continues with the target item. When the types match, the
                        ' target item path is always taken.
                        If cmndid <> tgtitmid Then
                            If Not hasAllMItem(cmndid) Then
                                'Still show parameters of item
                                cmndid = tgtitmid
                            Else
                                Log.Push("Can Happen:Mismatch between Command Type " + cmndid + "and Target Item Type " + tgtitmid)
                                Return WADsMDItemMetaDataParameter.GetMDItemDefaultTree(cmndid)
                            End If
                        End If

                        If hasAllMItem(tgtitmid) Then
                            cmndid = tgtitmid
                        End If

                        ' The library's merged previous node for the target item is overlaid onto
                        ' the document element of a new BExXMLDoc built from the target, and that
                        ' element is returned.
                        tgtitmel = WebLibItemFactory.getMergedPreviousNode(iTargetItem)
                        tgtDoc = New BExXMLDoc(iTargetItem)
                        WADsParameterOverride.OverlayParameterSet(tgtDoc.DocumentElement, tgtitmel)
                        Return tgtDoc.DocumentElement
                    Else
                        ' The reference could not be resolved to an item, so the block's own type
                        ' supplies the default tree.
                        Return WADsMDItemMetaDataParameter.GetMDItemDefaultTree(iType)
                    End If
                Else

                    Return WADsMDItemMetaDataParameter.GetMDItemDefaultTree(iType)
                End If

            ' Same flow as the item parameter block, but the command's TARGET_DATA_PROVIDER_REF is
            ' dereferenced to a data provider node; the mismatch check and overlay work
            ' identically.
            Case "cmd_data_provider_parameters" 'Library
                Dim iType As String
                iType = iNodeParent.GetAttribute("type")

                'CURRENTLY in Command Defaults the context of a parameter is always a *command* regardless of the creation type of the parameter
                Dim iCommandNode As XmlElement
                iCommandNode = iNodeParent.ParentNode
                Log.Debug.Assert(iCommandNode IsNot Nothing, "No information provided", "")
                Dim maintargetitemrefNode As XmlElement
                maintargetitemrefNode = WADsBIXDoc.Simple.getParameterNode(iCommandNode, "TARGET_DATA_PROVIDER_REF")

                If maintargetitemrefNode IsNot Nothing Then
                    Dim iTargetItem As XmlElement
                    iTargetItem = WADsBIXDoc.dereferenceDPRefToDPNode(maintargetitemrefNode)

                    If iTargetItem IsNot Nothing Then
                        'Get parameters from item
                        Dim cmndid As String
                        Dim tgtitmid As String
                        Dim tgtitmel As XmlElement
                        Dim tgtDoc As XmlDocument
                        cmndid = iType
                        tgtitmid = iTargetItem.GetAttribute("type")

                        If cmndid <> tgtitmid Then
                            If Not hasAllMItem(cmndid) Then
                                'Still show parameters of item
                                cmndid = tgtitmid
                            Else
                                Log.Push("Can Happen:Mismatch between  Command Type " + cmndid + "and Target Item Type " + tgtitmid)
                                Return WADsMDItemMetaDataParameter.GetMDItemDefaultTree(cmndid)
                            End If
                        End If

                        If hasAllMItem(tgtitmid) Then
                            cmndid = tgtitmid
                        End If

                        tgtitmel = WebLibItemFactory.getMergedPreviousNode(iTargetItem)
                        tgtDoc = New BExXMLDoc(iTargetItem)
                        WADsParameterOverride.OverlayParameterSet(tgtDoc.DocumentElement, tgtitmel)
                        Return tgtDoc.DocumentElement
                    Else
                        Return WADsMDItemMetaDataParameter.GetMDItemDefaultTree(iType)
                    End If
                Else

                    Return WADsMDItemMetaDataParameter.GetMDItemDefaultTree(iType)
                End If

            Case Else
                ' Any other context kind signals a debug failure and yields Nothing.
                Log.Debug.Fail("WHAT? " + iNodeParent.LocalName, "")
                Return Nothing
        End Select
    End Function

End Class
