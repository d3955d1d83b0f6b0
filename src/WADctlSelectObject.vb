' Lets the user pick an object type described by an XML layouttypes document, shown both as a tree
' (the full hierarchy, folders included) and as a flat, sorted list. The host sets RegKey, the
' column headers, DefaultView and LoadLeafImages, then calls Init. Init resets the view, image
' lists and image caches, then FillLayouts builds the tree and the list. Registry values under
' "WAD\" plus RegKey decide which types the list shows, and checking tree nodes rewrites them. A
' single selection raises SelectedEntry and a double click raises CreatedOrSelectedEntry. Both
' leave the choice in SelectedTypeName and SelectedTypeText.
Imports System.IO
Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.appl
Imports com.sap.bi.et.common.BExFileServices
Imports com.sap.bi.et.common.BExXMLServices
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.wadconst.GlobalConst


Partial Friend Class WADctlSelectObject
    Inherits WADCWControl
    '#------------------------------------------------------------------------------
    '# Constants
    Private cREGPOSTFIXVIEW As String = "VIEW" ' Registry Key
    ''' <summary>
    ''' Relative image names that Init turns into URNs with WADDirectories.WADMDLANGMIMEToURN. The
    ''' default and blank names are the same for small and large, so each list seeds both from the
    ''' same file.
    ''' </summary>
    Private cDefaultSmall As String = "STDIMG\unknown.bmp"
    Private cDefaultLarge As String = "STDIMG\unknown.bmp"
    Private cBlankSmall As String = "STDIMG\blank.bmp"
    Private cBlankLarge As String = "STDIMG\blank.bmp"
    Private cFolder As String = "STDIMG\folder.gif"
    ''' <summary>
    ''' Shared, so every instance reads the folder index set by the most recent Init. MakeTreeNode
    ''' uses these for folder-like nodes.
    ''' </summary>
    Friend Shared cFolderSmallIndex As Integer = 0
    Friend Shared cFolderLargeIndex As Integer = 0
    ''' <summary>
    ''' Stays True until InitializeComponent has run, so tab-change events raised while the designer
    ''' code builds the control are ignored.
    ''' </summary>
    Private mInitializing As Boolean = True

    Public Sub New()
        MyBase.New()
        Call Me.InitializeComponent()
        Me.mInitializing = False
        ' Replaces the field's initial text with the value WADR3Text.WADText returns for key
        ' "107".
        Me.mGenericToolTip = WADR3Text.WADText("107", "Double Click on an entry")
    End Sub

    Private mRegKey As String
    ''' <summary>
    ''' Forms part of every registry path this control uses: the saved view is stored as value
    ''' RegKey &amp; "VIEW" under "WAD", and list settings live under "WAD\" &amp; RegKey.
    ''' FillLayouts asserts it is not empty, so set it before Init.
    ''' </summary>
    Property [RegKey]() As String
        Get
            Return mRegKey
        End Get
        Set(ByVal Value As String)
            mRegKey = Value
        End Set
    End Property
    Private mGenericToolTip As String = "Double click on a node to create a template of this type"
    WriteOnly Property [GenericToolTip]() As String
        Set(ByVal Value As String)
            Me.mGenericToolTip = Value
        End Set
    End Property
    ''' <summary>
    ''' Read only when Init adds the columns, so this and the other two headers must be set before
    ''' Init. The three columns hold caption, type name and description.
    ''' </summary>
    Private mFirstColHeader As String
    WriteOnly Property [FirstColHeader]() As String
        Set(ByVal Value As String)
            Me.mFirstColHeader = Value
        End Set
    End Property
    Private mSecondColHeader As String
    WriteOnly Property [SecondColHeader]() As String
        Set(ByVal Value As String)
            Me.mSecondColHeader = Value
        End Set
    End Property
    Private mThirdColHeader As String
    WriteOnly Property [ThirdColHeader]() As String
        Set(ByVal Value As String)
            Me.mThirdColHeader = Value
        End Set
    End Property
    ''' <summary>
    ''' Fallback view when the registry holds no saved view. If never set it is View.LargeIcon, the
    ''' enum's zero value.
    ''' </summary>
    Private mDefaultView As View
    WriteOnly Property [DefaultView]() As View
        Set(ByVal Value As View)
            Me.mDefaultView = Value
        End Set
    End Property
    ''' <summary>
    ''' Created in Init; its Click handler cycles the list view mode, and the F2 path calls the same
    ''' handler.
    ''' </summary>
    Private WithEvents mCtxMenuEntry As MenuItem
    Private mCtxMenuLSV As ContextMenu


    ''' <summary>
    ''' Must run before any other use of the control, and may run again: everything it fills is
    ''' cleared first. The return value is the selected tab index, not the number of entries loaded.
    ''' </summary>
    Public Overrides Function Init(ByVal iData As WebTemplate, ByVal iNode As System.Xml.XmlNode) As Integer
        Me.WorksetPage = iData
        Me.mCtxMenuLSV = New Windows.Forms.ContextMenu()
        Me.mCtxMenuEntry = New System.Windows.Forms.MenuItem(WADR3Text.WADText("076", "Switch View [F2]"))
        Me.mCtxMenuLSV.MenuItems.Add(Me.mCtxMenuEntry)

        Me.lsvLayouts.Clear()
        Me.lsvLayouts.ContextMenu = Me.mCtxMenuLSV
        Me.lsvLayouts.Columns.Add(Me.mFirstColHeader, 180, HorizontalAlignment.Left)
        Me.lsvLayouts.Columns.Add(Me.mSecondColHeader, 180, HorizontalAlignment.Left)
        Me.lsvLayouts.Columns.Add(Me.mThirdColHeader, 300, HorizontalAlignment.Left)
        ' The saved view is stored as the enum name (see mCtxMenuEntry_Click) and parsed back
        ' here. A stored string that is not a View name makes Enum.Parse throw.
        Me.lsvLayouts.View = CType([Enum].Parse(GetType(View), BExRegistryServices.RegistryGet("WAD", Me.RegKey & cREGPOSTFIXVIEW, mDefaultView.ToString)), View)
        ' Large icons are only useful with leaf images. For example, a saved "LargeIcon" with
        ' LoadLeafImages False opens in SmallIcon.
        If Me.LoadLeafImages = False AndAlso Me.lsvLayouts.View = View.LargeIcon Then
            Me.lsvLayouts.View = View.SmallIcon
        End If

        ' Image lists and their name-to-index caches are cleared together, so no cached index can
        ' point past the end of a list after a re-Init.
        Me.trvLayouts.Nodes.Clear()
        Me.imgSmall.Images.Clear()
        Me.imgLarge.Images.Clear()
        Me.Name2IndexLarge.Clear()
        Me.Name2IndexSmall.Clear()

        ' Seeds each cache before any node is built. The default image (or blank image, without
        ' leaf images) is added first and so gets index 0 when its file loads, and the folder
        ' image follows. The iIndx results are discarded; only the cache entries and the shared
        ' folder indices matter.
        If Me.LoadLeafImages Then
            Dim iIndx As Integer = Me.SafeSmallImageIndex(WADDirectories.WADMDLANGMIMEToURN(cDefaultSmall))
            cFolderSmallIndex = Me.SafeSmallImageIndex(WADDirectories.WADMDLANGMIMEToURN(cFolder))
            iIndx = Me.SafeLargeImageIndex(WADDirectories.WADMDLANGMIMEToURN(cDefaultLarge))
            cFolderLargeIndex = Me.SafeLargeImageIndex(WADDirectories.WADMDLANGMIMEToURN(cFolder))
        Else
            Dim iIndx As Integer = Me.SafeSmallImageIndex(WADDirectories.WADMDLANGMIMEToURN(cBlankSmall))
            cFolderSmallIndex = Me.SafeSmallImageIndex(WADDirectories.WADMDLANGMIMEToURN(cFolder))
            iIndx = Me.SafeLargeImageIndex(WADDirectories.WADMDLANGMIMEToURN(cBlankLarge))
            cFolderLargeIndex = Me.SafeLargeImageIndex(WADDirectories.WADMDLANGMIMEToURN(cFolder))
        End If

        Me.FillLayouts(iNode)

        Return Me.tabObjectsSelection.SelectedIndex
    End Function

    Private prpLoadLeavImages As Boolean = True
    Property [LoadLeafImages]() As Boolean
        Get
            Return prpLoadLeavImages
        End Get
        Set(ByVal Value As Boolean)
            prpLoadLeavImages = Value
        End Set

    End Property

    ''' <summary>
    ''' Returns the number of items added to the list view, or 0 when no layouttypes node exists.
    ''' </summary>
    Private Function FillLayouts(ByVal iNode As System.Xml.XmlElement) As Integer
        Log.Debug.Assert(Me.RegKey <> String.Empty, "No information provided")
        Dim iNbr As Integer
        ' A leading "//" searches the whole document that iNode belongs to, not only the subtree
        ' below iNode.
        Dim layouttypeNode As System.Xml.XmlNode = iNode.SelectSingleNode("//tw:layouttypes", BINamespaceManager.xmlnsmgr)
        Log.Trace.Assert(layouttypeNode IsNot Nothing, " No layouttypes node found ")
        If layouttypeNode Is Nothing Then
            Log.Debug.Exception("$ Analyse Format of NewDialogConfiguration")
        Else
            ' Registry mode holds only when the read returns "1"; "1" is also the call's fallback
            ' argument. In registry mode the list shows only types registered under LISTSETTINGS,
            ' and the tree marks the others.
            If "1" = BExRegistryServices.RegistryGet("WAD\" & Me.RegKey, "HASLISTSETTINGS", "1") Then
                Me.ModeRegistry = True 'native mode registry
            Else
                Me.ModeRegistry = False 'non-native mode all
            End If

            ' Fill the tree view control.
            Me.FillTreeRec(Nothing, layouttypeNode)
            ' Fill the list view control.
            iNbr = FillListView(Nothing, layouttypeNode)
        End If
        Return iNbr
    End Function

    ''' <summary>
    ''' Builds the tree depth-first from direct layoutnode children only. Nodes in group CGR_HIDDEN
    ''' are skipped unless UnhideHidden is set, and skipping a node also drops its whole subtree
    ''' because recursion only descends into added nodes.
    ''' </summary>
    Private Sub FillTreeRec(ByVal iParent As Windows.Forms.TreeNode, ByVal iNode As System.Xml.XmlNode, Optional ByVal iModeExpert As Boolean = False)
        Dim layoutnode As System.Xml.XmlNode
        Dim lHiddenGroup As String = "CGR_HIDDEN"
        Dim myNodeList As System.Xml.XmlNodeList
        If PubSettings.AppSettings.UnhideHidden Then
            myNodeList = iNode.SelectNodes("./tw:layoutnode", BINamespaceManager.xmlnsmgr)
        Else
            myNodeList = iNode.SelectNodes("./tw:layoutnode[not(@groupname='" & lHiddenGroup & "')]", BINamespaceManager.xmlnsmgr)
        End If
        For Each layoutnode In myNodeList
            Dim lSubNote As Windows.Forms.TreeNode = Me.MakeTreeNode(layoutnode)
            If iParent Is Nothing Then
                Me.trvLayouts.Nodes.Add(lSubNote)
            Else
                iParent.Nodes.Add(lSubNote)
            End If
            Me.FillTreeRec(lSubNote, layoutnode, iModeExpert)
        Next
    End Sub
    Private mModeRegistry As Boolean = True
    Private Property [ModeRegistry]() As Boolean
        Get
            Return mModeRegistry
        End Get
        Set(ByVal Value As Boolean)
            mModeRegistry = Value
        End Set

    End Property

    ''' <summary>
    ''' Flattens the hierarchy: ".//" collects layoutnode elements at any depth, minus
    ''' treeonly='true' nodes and (unless UnhideHidden) CGR_HIDDEN ones. It sorts them and adds each
    ''' item MakeListViewItem returns, skipping Nothing and items whose type name is "NONE". Returns
    ''' how many items were added.
    ''' </summary>
    Private Function FillListView(ByVal iParent As Windows.Forms.TreeNode, ByVal iNode As System.Xml.XmlNode, Optional ByVal iModeExpert As Boolean = False) As Integer
        Dim layoutnode As System.Xml.XmlNode
        Dim lHiddenGroup As String = "CGR_HIDDEN"
        Dim myNodeList As System.Xml.XmlNodeList
        If PubSettings.AppSettings.UnhideHidden Then
            myNodeList = iNode.SelectNodes(".//tw:layoutnode[not(@treeonly='true')]", BINamespaceManager.xmlnsmgr)
        Else
            myNodeList = iNode.SelectNodes(".//tw:layoutnode[not(@treeonly='true')][not(@groupname='" & lHiddenGroup & "')]", BINamespaceManager.xmlnsmgr)
        End If
        ' Picks the first attribute whose values are unique across all nodes. For example, two
        ' nodes both with typename "A" but different captions give mode 2; if typename, caption
        ' and description all repeat, the combined key of mode 4 is used.
        Dim iSorting As Integer = -1
        If Me.IsAttributeUnique(myNodeList, "typename") Then
            iSorting = 1
        ElseIf Me.IsAttributeUnique(myNodeList, "caption") Then
            iSorting = 2
        ElseIf Me.IsAttributeUnique(myNodeList, "description") Then
            iSorting = 3
        Else
            iSorting = 4
        End If
        Dim myNodeListSorted As System.Collections.ArrayList = New ArrayList
        myNodeListSorted = Me.SortList(myNodeList, iSorting)
        Dim iInd As Integer = 0
        For Each layoutnode In myNodeListSorted
            Dim lLitem As Windows.Forms.ListViewItem = MakeListViewItem(layoutnode)
            If lLitem IsNot Nothing Then
                If CType(lLitem, AListViewItem).Typename <> "NONE" Then
                    Me.lsvLayouts.Items.Add(lLitem)
                    iInd += 1
                End If
            End If

        Next
        Return iInd
    End Function

    ''' <summary>
    ''' Returns False on the first repeated value, since Hashtable.Add throws ArgumentException for
    ''' a duplicate key. The attribute is tried as given, then upper case, then lower case. Nodes
    ''' lacking it all count as "", so two such nodes make it non-unique. An empty list is unique.
    ''' </summary>
    Private Function IsAttributeUnique(ByRef iXmlNodeList As System.Xml.XmlNodeList, ByVal iAttributeName As String) As Boolean
        Dim ht As New Hashtable
        Dim n As System.Xml.XmlNode
        For Each n In iXmlNodeList
            Dim val As String = BExXMLShared.ParseAttrStringVal(n, iAttributeName, "")
            If val.Equals(String.Empty) Then
                val = BExXMLShared.ParseAttrStringVal(n, iAttributeName.ToUpper, "")
            End If
            If val.Equals(String.Empty) Then
                val = BExXMLShared.ParseAttrStringVal(n, iAttributeName.ToLower, "")
            End If
            Try
                ht.Add(val, Nothing)
            Catch ex As ArgumentException
                Return False
            End Try
        Next
        Return True
    End Function
    ''' <summary>sorts a list of nodes in a given mode</summary>
    ''' <remarks>the xml nodes can be sorted by different attributes. Currently following sort modes are supported
    ''' <para>1 - sort by typename</para>
    ''' <para>2 - sort by caption</para>
    ''' <para>3 - sort by description</para>
    ''' <para>4 - sort by typename, groupname and caption combined if all above mentioned modes are not unique.</para>
    ''' </remarks>
    Private Function SortList(ByRef iListOfNodes As System.Xml.XmlNodeList, Optional ByVal iSortMode As Integer = 1) As System.Collections.ArrayList
        ' Each node is stored under its sort key, so a key that still repeats (possible only in
        ' mode 4) keeps the first node and drops the rest after a debug failure. The keys are then
        ' sorted with ArrayList.Sort's default comparer and mapped back to nodes; for example keys
        ' "b", "a", "c" yield the nodes for "a", "b", "c".
        Dim ht As New Hashtable
        Dim n As System.Xml.XmlNode
        Dim SortAtt As String
        Dim MyListOfNodes As New System.Collections.ArrayList
        ' convert xmlNodeList to arraylist
        For Each n In iListOfNodes
            MyListOfNodes.Add(n)
        Next

        For Each n In MyListOfNodes
            Select Case iSortMode
                Case 1
                    SortAtt = BExXMLShared.ParseAttrStringVal(n, "typename", "")
                Case 2
                    SortAtt = BExXMLShared.ParseAttrStringVal(n, "CAPTION", "")
                Case 3
                    SortAtt = BExXMLShared.ParseAttrStringVal(n, "DESCRIPTION", "")
                Case 4
                    SortAtt = BExXMLShared.ParseAttrStringVal(n, "typename", "")
                    SortAtt += BExXMLShared.ParseAttrStringVal(n, "groupname", "")
                    SortAtt += BExXMLShared.ParseAttrStringVal(n, "CAPTION", "")
                Case Else
                    Log.Debug.Fail("no valid sort mode provided")
            End Select
            If Not ht.ContainsKey(SortAtt) Then
                ht.Add(SortAtt, n)
            Else
                Log.Debug.Fail("could not add key " & SortAtt & " as it already exists.")
            End If
        Next

        Dim Keys As ICollection = ht.Keys
        Dim MyListOfKeys As New System.Collections.ArrayList

        For Each SortAtt In Keys
            MyListOfKeys.Add(SortAtt)
        Next

        MyListOfKeys.Sort()
        Dim MyListOfNodesSorted As New System.Collections.ArrayList
        Dim iInd As Integer
        For iInd = 0 To MyListOfKeys.Count - 1
            SortAtt = CType(MyListOfKeys.Item(iInd), String)
            n = CType(ht.Item(SortAtt), System.Xml.XmlNode)
            MyListOfNodesSorted.Add(n)
        Next

        Return MyListOfNodesSorted


    End Function
    ''' <summary>
    ''' Overridable factory for list entries. Returns Nothing for entries that must not appear. In
    ''' registry mode that means types not registered "1" under LISTSETTINGS, and registered types
    ''' are shown even when marked hidden; otherwise the hidden attribute alone decides.
    ''' </summary>
    Friend Overridable Function MakeListViewItem(ByVal iNode As System.Xml.XmlNode) As AListViewItem
        Dim lSmallIndex As Integer
        Dim lLargeIndex As Integer
        Dim sSmallImage As String
        Dim sLargeImage As String
        ' Without leaf images the item gets index -1, meaning no image, though the default names
        ' are still stored on the item.
        If Me.LoadLeafImages Then
            sSmallImage = BExXMLShared.ParseAttrStringVal(iNode, "imgsmall", cDefaultSmall)
            sLargeImage = BExXMLShared.ParseAttrStringVal(iNode, "imglarge", cDefaultLarge)
            lSmallIndex = Me.SafeSmallImageIndex(sSmallImage)
            lLargeIndex = Me.SafeLargeImageIndex(sLargeImage)
        Else
            sSmallImage = cDefaultSmall
            sLargeImage = cDefaultLarge
            lSmallIndex = -1
            lLargeIndex = -1
        End If
        Dim sCaption As String = BExXMLShared.ParseAttrStringVal(iNode, "CAPTION", "no text supplied!?")
        Dim sDescription As String = BExXMLShared.ParseAttrStringVal(iNode, "DESCRIPTION", "none")
        Dim bTreeonly As Boolean = BExXMLShared.ParseAttrBoolVal(iNode, "treeonly", False)
        Dim bHidden As Boolean = BExXMLShared.ParseAttrBoolVal(iNode, "hidden", False)
        Dim sTypename As String = BExXMLShared.ParseAttrStringVal(iNode, "typename", "NONE")
        Dim sItemclass As String = BExXMLShared.ParseAttrStringVal(iNode, "ITEMCLASS", CStr(GlobalConst.EnumItemClass.Normal))
        Dim sBackcolor As String = BExXMLShared.ParseAttrStringVal(iNode, "BGCOLOR", "white")
        If Me.ModeRegistry Then
            If "1" <> BExRegistryServices.RegistryGet("WAD\" & Me.RegKey & "\\LISTSETTINGS", sTypename, "0") Then  ' HASLISTSETTINGS exists and typename not registered
                Return Nothing ' ignore this object
            Else    ' HASLISTSETTING exists and typename is registered
                bHidden = False ' Always visible
            End If
        End If

        If bHidden Then
            Return Nothing
        End If
        Dim retval As AListViewItem = New AListViewItem(sCaption, sSmallImage, sLargeImage, sTypename, sBackcolor, sDescription, bTreeonly, lSmallIndex, lLargeIndex, Not bHidden)
        ' The two sub-items fill the type-name and description columns; their order must match the
        ' headers added in Init.
        retval.SubItems.Add(sTypename, System.Drawing.Color.Blue, System.Drawing.Color.Red, Me.lsvLayouts.Font)
        retval.SubItems.Add(sDescription, System.Drawing.Color.Blue, retval.BackColor, Me.lsvLayouts.Font)
        Return retval

    End Function

    ''' <summary>
    ''' Overridable factory for tree nodes. Unlike list items, no node is ever dropped here. In
    ''' registry mode an unregistered type is passed False as the constructor's last argument
    ''' instead. The condition uses And, not AndAlso, so the registry is read for every node even
    ''' when ModeRegistry is False; only the combined result counts.
    ''' </summary>
    Friend Overridable Function MakeTreeNode(ByVal iNode As System.Xml.XmlNode) As ATreeNode
        Dim sSmallImage As String = Nothing
        Dim sLargeImage As String = Nothing
        Dim sCaption As String = BExXMLShared.ParseAttrStringVal(iNode, "CAPTION", "unknown")
        Dim sDescription As String = BExXMLShared.ParseAttrStringVal(iNode, "DESCRIPTION", "none")
        Dim bTreeonly As Boolean = BExXMLShared.ParseAttrBoolVal(iNode, "treeonly", False)
        Dim bHidden As Boolean = BExXMLShared.ParseAttrBoolVal(iNode, "hidden", False)
        Dim sTypename As String = BExXMLShared.ParseAttrStringVal(iNode, "typename", "NONE")
        Dim sGroupname As String = BExXMLShared.ParseAttrStringVal(iNode, "groupname", "NONE")
        Dim sItemclass As String = BExXMLShared.ParseAttrStringVal(iNode, "ITEMCLASS", "NONE")
        Dim sBackcolor As String = BExXMLShared.ParseAttrStringVal(iNode, "BGCOLOR", "white")

        If Me.ModeRegistry And "1" <> BExRegistryServices.RegistryGet("WAD\" & Me.RegKey & "\\LISTSETTINGS", sTypename, "0") Then  ' HASLISTSETTINGS exists and typename not registered
            bHidden = True ' hide if Mode = registry
        End If

        Dim LSmallIndex As Integer
        Dim lLargeIndex As Integer
        ' Tree-only nodes and nodes without a type name act as folders and take the shared folder
        ' image indices set in Init, whatever images they declare.
        If (bTreeonly Or sTypename = "NONE") Then ' don't take the image of the original that
            sSmallImage = BExXMLShared.ParseAttrStringVal(iNode, "imgsmall", "dummy_small.gif")
            sLargeImage = BExXMLShared.ParseAttrStringVal(iNode, "imglarge", "dummy_small.gif")
            LSmallIndex = cFolderSmallIndex ' take a folder with label
            lLargeIndex = cFolderLargeIndex ' take a folder with label
        ElseIf Me.LoadLeafImages Then
            sSmallImage = BExXMLShared.ParseAttrStringVal(iNode, "imgsmall", "dummy_small.gif")
            sLargeImage = BExXMLShared.ParseAttrStringVal(iNode, "imglarge", "dummy_small.gif")
            LSmallIndex = Me.SafeSmallImageIndex(sSmallImage)
            lLargeIndex = Me.SafeLargeImageIndex(sLargeImage)
        Else
            sSmallImage = Nothing
            sLargeImage = Nothing
            LSmallIndex = -1
            lLargeIndex = -1
        End If

        ' An empty caption falls back to the type name, or for typeless nodes to the group name.
        ' For example caption "", typename "NONE", groupname "G1" shows "G1".
        If sCaption = "" Then
            If sTypename = "NONE" Then
                sCaption = sGroupname
            Else
                sCaption = sTypename
            End If
        End If

        Return New ATreeNode(sCaption, sSmallImage, sLargeImage, sTypename, sBackcolor, sDescription, bTreeonly, LSmallIndex, lLargeIndex, Not bHidden)
    End Function
    ''' <summary>
    ''' Map an image name (as given, before resolution) to its index in imgSmall or imgLarge, so
    ''' each image is loaded once per Init.
    ''' </summary>
    Private Name2IndexSmall As New Hashtable
    Private Name2IndexLarge As New Hashtable
    ''' <summary>
    ''' Digits-only names are taken as an index into BExSharedImageList; any other name is resolved
    ''' with ResolveBWURN and loaded from file. Any failure caches the name under the default's
    ''' index, so later calls return it at once without retrying. A key missing from a Hashtable
    ''' yields Nothing, which CType turns into 0, the first image in the list.
    ''' </summary>
    Protected Function SafeSmallImageIndex(ByVal iimgName As String) As Integer
        If Name2IndexSmall.ContainsKey(iimgName) Then
            Return CType(Name2IndexSmall.Item(iimgName), Integer)
        End If

        If BExTextServices.isOnlyDigits(iimgName) Then
            Try
                ' For example "12" adds BExSharedImageList.Image(12) to imgSmall and caches "12"
                ' under its new position.
                Dim bmp As Bitmap = BExSharedImageList.Image(Integer.Parse(iimgName))
                If bmp IsNot Nothing Then
                    Me.imgSmall.Images.Add(bmp)
                    Dim iSizeIndx As Integer = imgSmall.Images.Count - 1
                    Name2IndexSmall.Add(iimgName, iSizeIndx)
                    Return CType(Name2IndexSmall.Item(iimgName), Integer)
                Else
                    Name2IndexSmall.Add(iimgName, Name2IndexSmall.Item(cDefaultSmall))
                    Return CType(Name2IndexSmall.Item(cDefaultSmall), Integer)
                End If
            Catch ae As Exception
                Log.Debug.Exception("Illegal Image index ? " & iimgName, ae)
                Name2IndexSmall.Add(iimgName, Name2IndexSmall.Item(cDefaultSmall))
                Return CType(Name2IndexSmall.Item(cDefaultSmall), Integer)
            End Try

        End If

        'name contains URN 

        Dim iimgNamePath As String = ResolveBWURN(iimgName)
        If File.Exists(iimgNamePath) Then
            Try
                Dim bmp As Bitmap
                ' The list gets a copy, so the bitmap read from the file is disposed and the file
                ' is not kept open.
                Using tFile As New Bitmap(iimgNamePath)
                    bmp = New Bitmap(tFile)
                End Using
                Me.imgSmall.Images.Add(bmp)
                Dim iSizeIndx As Integer = imgSmall.Images.Count - 1
                Name2IndexSmall.Add(iimgName, iSizeIndx)
                Return CType(Name2IndexSmall.Item(iimgName), Integer)
            Catch e As Exception
                Name2IndexSmall.Add(iimgName, Name2IndexSmall.Item(cDefaultSmall))
                Return CType(Name2IndexSmall.Item(cDefaultSmall), Integer)
            End Try
            'return same default image for folder and other 'not found' img
        Else
            Name2IndexSmall.Add(iimgName, Name2IndexSmall.Item(cDefaultSmall))
            Return CType(Name2IndexSmall.Item(cDefaultSmall), Integer)
        End If
    End Function
    ''' <summary>
    ''' Same caching scheme as SafeSmallImageIndex but for imgLarge, and with no digits-only branch:
    ''' every name is treated as a URN to resolve to a file.
    ''' </summary>
    Protected Function SafeLargeImageIndex(ByVal iimgName As String) As Integer
        ' check if we alreay gave out this resource index
        If Name2IndexLarge.ContainsKey(iimgName) Then
            Return CType(Name2IndexLarge.Item(iimgName), Integer)
        End If

        'name contains URN
        Dim iimgNamePath As String = ResolveBWURN(iimgName)
        If File.Exists(iimgNamePath) Then
            Try
                Dim bmp As Bitmap
                ' The list gets a copy, so the bitmap read from the file is disposed and the file
                ' is not kept open.
                Using tFile As New Bitmap(iimgNamePath)
                    bmp = New Bitmap(tFile)
                End Using
                Me.imgLarge.Images.Add(bmp)
                Dim iSizeIndx As Integer = Me.imgLarge.Images.Count - 1
                Name2IndexLarge.Add(iimgName, iSizeIndx)
                Return CType(Name2IndexLarge.Item(iimgName), Integer)
            Catch e As Exception
                Log.Debug.Exception("$ img " & iimgName, e)
                Name2IndexLarge.Add(iimgName, Name2IndexLarge.Item(cDefaultLarge))
                Return CType(Name2IndexLarge.Item(cDefaultLarge), Integer)
            End Try
        Else
            Name2IndexLarge.Add(iimgName, Name2IndexLarge.Item(cDefaultLarge))
            Return CType(Name2IndexLarge.Item(cDefaultLarge), Integer)
        End If
    End Function
    ''' <summary>
    ''' Set by CreateSelectedItem, StartSelectedItem and GetSelectedTreeItem; read by the host after
    ''' the selection events.
    ''' </summary>
    Private mSelectedTypeText As String = Nothing
    Friend ReadOnly Property SelectedTypeText() As String
        Get
            Return Me.mSelectedTypeText
        End Get
    End Property
    Friend ReadOnly Property SelectedTabIndex() As Integer
        Get
            Return Me.tabObjectsSelection.SelectedIndex
        End Get
    End Property
    ''' <summary>
    ''' Raised with True when a non-folder entry is selected and False when the selection is
    ''' cleared, is a folder or fails.
    ''' </summary>
    Friend Event SelectedEntry(ByVal iSelected As Boolean)
    ''' <summary>
    ''' Raised only on a double click on an entry whose type name is not "NONE".
    ''' </summary>
    Public Event CreatedOrSelectedEntry()
    Friend SelectedTypeName As String = Nothing

    ''' <summary>
    ''' Keeping SelectedImageIndex equal to ImageIndex stops the TreeView from switching the node to
    ''' another icon while selected. Selecting a folder clears WorksetPage and reports no selection,
    ''' and leaves SelectedTypeName as it was.
    ''' </summary>
    Private Sub trvLayouts_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvLayouts.AfterSelect
        Me.SetNodeInformation(CType(e.Node, ATreeNode).CAPTION, CType(e.Node, ATreeNode).Typename, CType(e.Node, ATreeNode).DESCRIPTION, CType(e.Node, ATreeNode).LargeImage)
        Try
            CType(e.Node, ATreeNode).SelectedImageIndex = CType(e.Node, ATreeNode).ImageIndex
            If DirectCast(e.Node, ATreeNode).Folder Then
                Me.WorksetPage = Nothing
                RaiseEvent SelectedEntry(False)
                Exit Sub
            End If
            Me.CreateSelectedItem(CType(e.Node, ATreeNode).Typename, CType(e.Node, ATreeNode).Text)
        Catch ex As Exception
            Log.Debug.Exception("$ ", ex)
            RaiseEvent SelectedEntry(False)
            Me.WorksetPage = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Checking a leaf adds it to the list and registers it "1"; unchecking removes it and
    ''' registers "0". The first change made outside registry mode switches to registry mode.
    ''' RegisterAll then writes HASLISTSETTINGS and marks everything the list holds at that moment,
    ''' so an item just unchecked stays "0".
    ''' </summary>
    Private Sub trvLayouts_AfterChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvLayouts.AfterCheck
        Try
            Dim ltn As ATreeNode = CType(e.Node, ATreeNode)
            If ltn.Folder Then
                ' Setting Checked on each child raises AfterCheck for it, which is how the leaf
                ' types under a folder get registered or removed.
                Me.AlignChildren(ltn)
                Exit Sub
            End If

            If e.Node.Checked Then
                Me.AssureNodeVisible(ltn)
                BExRegistryServices.RegistrySet("WAD\" & Me.RegKey & "\\LISTSETTINGS", ltn.Typename, "1")
            Else
                Me.RemoveNode(ltn)
                BExRegistryServices.RegistrySet("WAD\" & Me.RegKey & "\\LISTSETTINGS", ltn.Typename, "0")
            End If
            If Not Me.ModeRegistry Then
                Me.ModeRegistry = True
                RegisterAll()
            End If
        Catch ex As Exception
            Log.Debug.Exception("$ ", ex)
            Me.WorksetPage = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' An empty type hides the info area, which is how the tab handler clears it. The picture name
    ''' goes through the large-image cache, so a name not seen before is loaded into imgLarge here.
    ''' </summary>
    Private Sub SetNodeInformation(ByVal iCaption As String, ByVal iType As String, ByVal iDescription As String, ByVal iPicture As String)
        If iType = "" Then
            Me.txtObjectInfo.Visible = False
            Me.txtObjectLongText.Visible = False
            Me.pctObjectLogo.Visible = False
        Else
            Me.txtObjectInfo.Text = iCaption & " [" & iType & "]"
            Me.txtObjectInfo.Visible = True
            Me.txtObjectLongText.Text = iDescription
            Me.txtObjectLongText.Visible = True
            Try
                If LoadLeafImages Then
                    Me.pctObjectLogo.Image = Me.imgLarge.Images.Item(Me.SafeLargeImageIndex(iPicture))
                    Me.pctObjectLogo.Visible = True
                Else
                    Me.pctObjectLogo.Visible = False
                End If
            Catch e As Exception
                Log.Debug.Exception("$ Image not found", e)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Removes every list item with the node's type name, so calling it for a type not in the list
    ''' does nothing.
    ''' </summary>
    Private Sub RemoveNode(ByVal ltn As ATreeNode)
        Dim ltnN As Windows.Forms.ListViewItem
        For Each ltnN In lsvLayouts.Items
            If CType(ltnN, AListViewItem).Typename = ltn.Typename Then
                ltnN.Remove()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removing first keeps at most one list item per type when the same node is checked again.
    ''' </summary>
    Private Sub AssureNodeVisible(ByVal ltn As ATreeNode)
        If ltn.Folder Then ' just ignore folders
            Exit Sub
        End If
        Me.RemoveNode(ltn)
        Dim ltnN As Windows.Forms.ListViewItem = New AListViewItem(ltn.CAPTION, ltn.SmallImage, ltn.LargeImage, ltn.Typename, ltn.BackColor.ToString, ltn.DESCRIPTION, _
                                                                  False, _
                                                                  ltn.SmallImageIndex, _
                                                                  ltn.LargeImageIndex, True)
        lsvLayouts.Items.Add(ltnN)
    End Sub


    ''' <summary>
    ''' Turns the current list contents into the saved selection. HASLISTSETTINGS "1" makes later
    ''' FillLayouts calls start in registry mode.
    ''' </summary>
    Private Sub RegisterAll()
        BExRegistryServices.RegistrySet("WAD\" & Me.RegKey, "HASLISTSETTINGS", "1")
        Dim ltnN As Windows.Forms.ListViewItem
        For Each ltnN In lsvLayouts.Items
            BExRegistryServices.RegistrySet("WAD\" & Me.RegKey & "\\LISTSETTINGS", CType(ltnN, AListViewItem).Typename, "1")
        Next
    End Sub

    Private Sub trvLayouts_MouseOver(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trvLayouts.MouseMove
    End Sub

    ''' <summary>
    ''' Double click commits the tree selection through StartSelectedItem; nodes whose type name is
    ''' "NONE" are ignored there.
    ''' </summary>
    Private Sub trvLayouts_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles trvLayouts.DoubleClick
        Dim ltn As ATreeNode = CType(Me.trvLayouts.SelectedNode, ATreeNode)
        If ltn IsNot Nothing Then
            Me.SetNodeInformation(ltn.CAPTION, ltn.Typename, ltn.DESCRIPTION, ltn.LargeImage)
            Me.StartSelectedItem(ltn.Typename, ltn.Text)
        End If
    End Sub

    ''' <summary>
    ''' Acts only when exactly one item is selected. Changing the selection usually raises this
    ''' event twice, first with nothing selected, so listeners see SelectedEntry(False) just before
    ''' SelectedEntry(True).
    ''' </summary>
    Private Sub lsvLayout_AfterSelect(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvLayouts.SelectedIndexChanged
        ' if nothing is selected then no further action is required
        If Me.lsvLayouts.SelectedIndices.Count = 1 Then
            Dim ltn As ListViewItem = Me.lsvLayouts.Items(Me.lsvLayouts.SelectedIndices(0))
            Me.SetNodeInformation(CType(ltn, AListViewItem).Text, CType(ltn, AListViewItem).Typename, CType(ltn, AListViewItem).LongText, CType(ltn, AListViewItem).SmallImage)
            Try
                Me.CreateSelectedItem(CType(ltn, AListViewItem).Typename, CType(ltn, AListViewItem).Text)
            Catch ex As Exception
                RaiseEvent SelectedEntry(False)
            End Try
        Else
            Me.WorksetPage = Nothing
            RaiseEvent SelectedEntry(False)
        End If
    End Sub

    Private Sub lsvLayout_MouseOver(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lsvLayouts.MouseMove
    End Sub

    Private Sub lsvLayout_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvLayouts.DoubleClick
        If Me.lsvLayouts.SelectedIndices.Count > 0 Then
            Dim ltn As ListViewItem = Me.lsvLayouts.Items(Me.lsvLayouts.SelectedIndices(0))
            Me.StartSelectedItem(CType(ltn, AListViewItem).Typename, CType(ltn, AListViewItem).Text)
        End If

    End Sub

    ''' <summary>
    ''' Recurses to every depth. Each assignment also raises AfterCheck, so descendants get their
    ''' own handler run.
    ''' </summary>
    Private Sub AlignChildren(ByVal lfolder As TreeNode)
        Dim ltn As TreeNode
        For Each ltn In lfolder.Nodes
            ltn.Checked = lfolder.Checked
            Me.AlignChildren(ltn)
        Next
    End Sub
    ''' <summary>
    ''' performs the standard function after the OK button is pressed
    ''' </summary>
    Private Sub StartSelectedItem(ByVal iTypeName As String, ByVal iTypeText As String)
        If iTypeName <> "NONE" Then
            Me.mSelectedTypeText = iTypeText
            Me.SelectedTypeName = iTypeName
            RaiseEvent CreatedOrSelectedEntry()
        End If
    End Sub
    Private Sub ClearSelectedItem()
        Me.WorksetPage = Nothing
    End Sub
    ''' <summary>
    ''' Unlike StartSelectedItem, this only records the choice and does not raise
    ''' CreatedOrSelectedEntry; a double click is needed for that.
    ''' </summary>
    Private Sub CreateSelectedItem(ByVal iTypeName As String, ByVal iTypeText As String)
        Me.SelectedTypeName = iTypeName
        Me.mSelectedTypeText = iTypeText
        RaiseEvent SelectedEntry(SelectedTypeName IsNot Nothing)
    End Sub

    Private Function GetSelectedListItem() As String
        If Me.lsvLayouts.SelectedIndices.Count > 0 Then
            Dim ltn As ListViewItem = Me.lsvLayouts.Items(Me.lsvLayouts.SelectedIndices(0))
            Try
                Return CType(ltn, AListViewItem).Typename
            Catch ex As Exception
                Log.Debug.Exception(ex)
            End Try
        End If
        Return Nothing
    End Function
    Private Function GetSelectedListNode() As AListViewItem
        If Me.lsvLayouts.SelectedIndices.Count > 0 Then
            Dim ltn As ListViewItem = Me.lsvLayouts.Items(Me.lsvLayouts.SelectedIndices(0))
            Try
                Return CType(ltn, AListViewItem)
            Catch ex As Exception
                Log.Debug.Exception(ex)
            End Try
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Besides returning the type name, it stores the node text in mSelectedTypeText. Folders and
    ''' an empty selection return Nothing.
    ''' </summary>
    Private Function GetSelectedTreeItem() As String
        Dim ltn As ATreeNode = CType(Me.trvLayouts.SelectedNode, ATreeNode)
        If ltn Is Nothing Then Return Nothing
        If ltn.Folder Then
            Return Nothing
        End If
        Me.mSelectedTypeText = ltn.Text
        Return ltn.Typename
    End Function
    Private Function GetSelectedTreeNode() As ATreeNode
        Dim ltn As ATreeNode = CType(Me.trvLayouts.SelectedNode, ATreeNode)
        If ltn Is Nothing Then Return Nothing
        If ltn.Folder Then
            Return Nothing
        End If
        Return ltn
    End Function

    ''' <summary>
    ''' Hides every child control and leaves only the list, docked to fill the control.
    ''' </summary>
    Public Sub SetFavouritesOnly()
        Dim lControl As Control
        For Each lControl In Me.Controls
            lControl.Visible = False
        Next
        Me.lsvLayouts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvLayouts.Visible = True
        Me.Controls.Add(Me.lsvLayouts)
    End Sub
    ''' <summary>
    ''' Recomputes SelectedTypeName from the view on the tab now shown, refreshes the info area from
    ''' that view's selection, then reports whether anything is selected. Skipped while
    ''' mInitializing is True.
    ''' </summary>
    Private Sub tabObjectsSelection_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabObjectsSelection.SelectedIndexChanged
        If mInitializing Then Exit Sub
        If Me.tabObjectsSelection.SelectedTab Is Me.tpgList Then
            Dim lTypeName As String = Me.GetSelectedListItem()
            If lTypeName IsNot Nothing Then
                Me.SelectedTypeName = lTypeName
            Else
                Me.SelectedTypeName = Nothing
            End If
        ElseIf Me.tabObjectsSelection.SelectedTab Is Me.tpgTree Then
            Dim lTypeName As String = Me.GetSelectedTreeItem()
            If lTypeName IsNot Nothing Then
                Me.SelectedTypeName = lTypeName
            Else
                Me.SelectedTypeName = Nothing
            End If
        Else
            Me.SelectedTypeName = Nothing
        End If
        If Me.tabObjectsSelection.SelectedTab Is Me.tpgList Then
            Dim ltn As AListViewItem = Me.GetSelectedListNode()
            If ltn IsNot Nothing Then
                Me.SetNodeInformation(ltn.Text, ltn.Typename, ltn.LongText, ltn.SmallImage)
            Else
                Me.SetNodeInformation("", "", "", Nothing)
            End If
        ElseIf Me.tabObjectsSelection.SelectedTab Is Me.tpgTree Then
            Dim ltn As ATreeNode = Me.GetSelectedTreeNode()
            If ltn IsNot Nothing Then
                Me.SetNodeInformation(ltn.CAPTION, ltn.Typename, ltn.DESCRIPTION, ltn.LargeImage)
            Else
                Me.SetNodeInformation("", "", "", Nothing)
            End If
        Else
            Log.Trace.Fail("NI")
        End If
        RaiseEvent SelectedEntry(Me.SelectedTypeName IsNot Nothing)
    End Sub

    ''' <summary>
    ''' Cycles SmallIcon, Details, List, then LargeIcon (or SmallIcon without leaf images), and
    ''' LargeIcon back to SmallIcon. Without leaf images the cycle is SmallIcon, Details, List,
    ''' SmallIcon. Any other view is left unchanged but still saved. The enum name stored here is
    ''' what Init parses.
    ''' </summary>
    Private Sub mCtxMenuEntry_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mCtxMenuEntry.Click
        If Me.lsvLayouts.View = Windows.Forms.View.SmallIcon Then
            Me.lsvLayouts.View = Windows.Forms.View.Details
        ElseIf Me.lsvLayouts.View = Windows.Forms.View.Details Then
            Me.lsvLayouts.View = Windows.Forms.View.List
        ElseIf Me.lsvLayouts.View = Windows.Forms.View.List Then
            If Not Me.LoadLeafImages Then
                Me.lsvLayouts.View = Windows.Forms.View.SmallIcon
            Else
                Me.lsvLayouts.View = Windows.Forms.View.LargeIcon
            End If
        ElseIf Me.lsvLayouts.View = Windows.Forms.View.LargeIcon Then
            Me.lsvLayouts.View = Windows.Forms.View.SmallIcon
        End If
        BExRegistryServices.RegistrySet("WAD", Me.RegKey & cREGPOSTFIXVIEW, Me.lsvLayouts.View.ToString)
    End Sub
    ''' <summary>
    ''' Lets the host forward a key press to the list; it is ignored while the list is hidden.
    ''' </summary>
    Friend Sub F2KeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        If Me.lsvLayouts.Visible = True Then
            Me.lsvLayouts_KeyDown(Nothing, e)
        End If
    End Sub
    Private Sub lsvLayouts_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lsvLayouts.KeyDown
        ' Which keys count is decided by KeyShortCuts.cChangeListViewLayout; Handled stops further
        ' processing of the key.
        If KeyShortCuts.cChangeListViewLayout.isKey(e) Then
            Me.mCtxMenuEntry_Click(Nothing, Nothing)
            e.Handled = True
        End If
    End Sub
    Private Sub trvLayouts_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles trvLayouts.KeyPress
        ' On the tree tab, "e" or "E" toggles the expansion of the selected folder node; leaf
        ' nodes are left alone.
        If Char.ToLower(e.KeyChar) = "e" AndAlso Me.tabObjectsSelection.SelectedTab Is Me.tpgTree Then
            Dim ltn As ATreeNode = CType(Me.trvLayouts.SelectedNode, ATreeNode)
            If ltn IsNot Nothing AndAlso ltn.Folder Then
                If ltn.IsExpanded Then
                    ltn.Collapse()
                Else
                    ltn.Expand()
                End If
            End If
        End If
    End Sub

    Private Sub ctlSelectObject_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
