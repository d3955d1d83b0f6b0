' Stand-in for Syncfusion's ButtonAdv (a paid third-party control library, not used here):
' a WinForms Button with the extra design-time properties that the wizard dialogs set.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Syncfusion.Windows.Forms

    Public Enum ButtonAppearance
        Standard
        Flat
        Office2000
        Office2003
        Office2007
    End Enum

    Public Class ButtonAdv
        Inherits Button

        Private mAppearance As ButtonAppearance = ButtonAppearance.Standard

        ' Flat looks are drawn flat; the others keep the system look.
        Public Property Appearance() As ButtonAppearance
            Get
                Return mAppearance
            End Get
            Set(ByVal Value As ButtonAppearance)
                mAppearance = Value
                If Value = ButtonAppearance.Flat Then MyBase.FlatStyle = FlatStyle.Flat
            End Set
        End Property

        ' The button draws its own face, so its image shows even where the system look is asked for.
        Public Shadows Property FlatStyle() As FlatStyle
            Get
                Return MyBase.FlatStyle
            End Get
            Set(ByVal Value As FlatStyle)
                MyBase.FlatStyle = If(Value = FlatStyle.System, FlatStyle.Standard, Value)
            End Set
        End Property

        Public Property ComboEditBackColor() As Color

        Public Property UseVisualStyle() As Boolean

        Public Property IsMouseDown() As Boolean

        Protected Overrides Sub OnMouseDown(ByVal mevent As MouseEventArgs)
            IsMouseDown = True
            MyBase.OnMouseDown(mevent)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal mevent As MouseEventArgs)
            IsMouseDown = False
            MyBase.OnMouseUp(mevent)
        End Sub
    End Class

End Namespace
