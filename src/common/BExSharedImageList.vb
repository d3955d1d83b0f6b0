Namespace Global.com.sap.bi.et.common

    ''' <summary>
    ''' The designer's shared 16x16 icons, addressed by index. The icons are blank placeholders,
    ''' except the arrows 571 (up) and 572 (down) of the move buttons.
    ''' </summary>
    Public Class BExSharedImageList

        ''' <summary>
        ''' Indices 0 to 599 exist. The status-bar icons at 560 plus the state (560 to 565) fall
        ''' inside this range, and an index outside it fails in Image.
        ''' </summary>
        Private Const cCount As Integer = 600
        Private Shared sSmall As ImageList

        Public Shared ReadOnly Property SmallImageList() As ImageList
            Get
                ' Built once, on the first read; later reads return the same list.
                If sSmall Is Nothing Then
                    sSmall = New ImageList With {.ImageSize = New Size(16, 16), .ColorDepth = ColorDepth.Depth32Bit}
                    For i As Integer = 0 To cCount - 1
                        Dim tImage As New Bitmap(16, 16)
                        If i = 571 OrElse i = 572 Then
                            Using tGraphics As Graphics = Graphics.FromImage(tImage)
                                ' The triangle's base lies at y = 15 - tTop and its apex at y =
                                ' tTop: 571 gives base 11 and apex 4 (pointing up), 572 gives base
                                ' 4 and apex 11 (pointing down).
                                Dim tTop As Integer = If(i = 571, 4, 11)
                                tGraphics.FillPolygon(Brushes.Black, New Point() {New Point(3, 15 - tTop), New Point(13, 15 - tTop), New Point(8, tTop)})
                            End Using
                        End If
                        sSmall.Images.Add(tImage)
                    Next
                End If
                Return sSmall
            End Get
        End Property

        Public Shared Function Image(ByVal iIndex As Integer) As Bitmap
            Return CType(SmallImageList.Images(iIndex), Bitmap)
        End Function

    End Class

End Namespace
