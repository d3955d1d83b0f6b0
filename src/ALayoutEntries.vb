''' <summary>
''' An entry of the selector's list (WADctlSelectObject): a type of the dialog configuration,
''' shown by its caption, with its type name and description in the other columns.
''' </summary>
Public Class AListViewItem
    Inherits ListViewItem

    Public ReadOnly Property Typename() As String
    Public ReadOnly Property LongText() As String
    Public ReadOnly Property SmallImage() As String

    ''' <summary>
    ''' iBackColor names the background (a known color name such as "white"; another name keeps the
    ''' default). The list has one image index for both views: the small one. A list entry is
    ''' always shown, so iTreeOnly and iVisible (see ATreeNode) are of no use to it.
    ''' </summary>
    Public Sub New(ByVal iCaption As String, ByVal iSmallImage As String, ByVal iLargeImage As String, ByVal iTypename As String, ByVal iBackColor As String, ByVal iDescription As String, ByVal iTreeOnly As Boolean, ByVal iSmallImageIndex As Integer, ByVal iLargeImageIndex As Integer, ByVal iVisible As Boolean)
        MyBase.New(iCaption, iSmallImageIndex)
        Typename = iTypename
        LongText = iDescription
        SmallImage = iSmallImage
        If Color.FromName(iBackColor).IsKnownColor Then BackColor = Color.FromName(iBackColor)
    End Sub

End Class

''' <summary>
''' A node of the selector's tree (WADctlSelectObject): a folder (tree only, or without a type
''' name: "NONE") or a type of the dialog configuration. Its check box tells whether the type is
''' in the list of favourites.
''' </summary>
Public Class ATreeNode
    Inherits TreeNode

    Public ReadOnly Property CAPTION() As String
    Public ReadOnly Property Typename() As String
    Public ReadOnly Property DESCRIPTION() As String
    Public ReadOnly Property SmallImage() As String
    Public ReadOnly Property LargeImage() As String
    Public ReadOnly Property SmallImageIndex() As Integer
    Public ReadOnly Property LargeImageIndex() As Integer
    Public ReadOnly Property Folder() As Boolean

    ''' <summary>iVisible: the type is shown in the list, so the node starts checked.</summary>
    Public Sub New(ByVal iCaption As String, ByVal iSmallImage As String, ByVal iLargeImage As String, ByVal iTypename As String, ByVal iBackColor As String, ByVal iDescription As String, ByVal iTreeOnly As Boolean, ByVal iSmallImageIndex As Integer, ByVal iLargeImageIndex As Integer, ByVal iVisible As Boolean)
        MyBase.New(iCaption, iSmallImageIndex, iSmallImageIndex)
        CAPTION = iCaption
        Typename = iTypename
        DESCRIPTION = iDescription
        SmallImage = iSmallImage
        LargeImage = iLargeImage
        SmallImageIndex = iSmallImageIndex
        LargeImageIndex = iLargeImageIndex
        Folder = iTreeOnly OrElse iTypename = "NONE"
        If Color.FromName(iBackColor).IsKnownColor Then BackColor = Color.FromName(iBackColor)
        Checked = iVisible
    End Sub

End Class
