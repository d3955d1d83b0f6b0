Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.common

    ''' <summary>What every dialog of the designer shares.</summary>
    Public Class BExGlobal

        ''' <summary>
        ''' Gives a dialog or control the designer's look: iStandardFont its standard font (iEnhancedFont
        ''' the enhanced one), iScaleWithFont scaling with the font, iRightToLeft a right-to-left
        ''' layout. A parent given passes its font on instead.
        ''' </summary>
        Public Shared Sub InitDialog(ByVal iControl As Control, ByVal iParent As Control, ByVal iStandardFont As Boolean, ByVal iScaleWithFont As Boolean, ByVal iRightToLeft As Boolean, ByVal iEnhancedFont As Boolean)
            If iParent IsNot Nothing Then
                iControl.Font = iParent.Font
            ElseIf iStandardFont Or iEnhancedFont Then
                iControl.Font = New Font(If(iEnhancedFont, GlobalConst.Fonts.EnhancedFontFamily, GlobalConst.Fonts.StandardFontFamily), iControl.Font.Size)
            End If
            If iScaleWithFont AndAlso TypeOf iControl Is ContainerControl Then CType(iControl, ContainerControl).AutoScaleMode = AutoScaleMode.Font
            If iRightToLeft Then iControl.RightToLeft = RightToLeft.Yes
        End Sub

    End Class

End Namespace
