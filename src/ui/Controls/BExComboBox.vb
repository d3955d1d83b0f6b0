Imports com.sap.bi.et.common.BExControls2

Namespace Global.com.sap.bi.et.wad.ui.Controls

    ''' <summary>A combo box of BExComboItem entries, each drawn with its image and indented by its level.</summary>
    Public Class BExComboBox
        Inherits ComboBox

        ''' <summary>The entries (the combo's own item list).</summary>
        Public ReadOnly Property xComboItems() As IList
            Get
                ' This returns the combo's own Items, so adding or removing through it changes the
                ' combo directly.
                Return Items
            End Get
        End Property

        Public Sub Clear()
            Items.Clear()
        End Sub

        ''' <summary>
        ''' Every entry must be a BExComboItem, or the cast below throws.
        ''' </summary>
        Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
            e.DrawBackground()
            ' Index is -1 when there is no entry to draw, and then only the background and focus
            ' rectangle are painted.
            If e.Index >= 0 Then
                Dim tItem As BExComboItem = CType(Items(e.Index), BExComboItem)
                ' Each indent level shifts the entry by 10 pixels after a 2-pixel margin. Indent 2
                ' puts the image at Left+22 and the text 18 pixels further, at Left+40.
                Dim tLeft As Integer = e.Bounds.Left + 2 + 10 * tItem.Indent
                Dim tImage As Image = If((e.State And DrawItemState.Selected) <> 0, tItem.SelectedImage, tItem.Image)
                If tImage IsNot Nothing Then e.Graphics.DrawImage(tImage, tLeft, e.Bounds.Top, 16, 16)
                TextRenderer.DrawText(e.Graphics, tItem.Text, e.Font, New Point(tLeft + 18, e.Bounds.Top + 1), e.ForeColor)
            End If
            e.DrawFocusRectangle()
            MyBase.OnDrawItem(e)
        End Sub
    End Class

End Namespace
