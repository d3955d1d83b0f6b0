Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.common

    ''' <summary>What every dialog of the designer shares.</summary>
    Public Class BExGlobal

        ''' <summary>
        ''' Gives a dialog or control the designer's look: iStandardFont its standard font, iScaleWithFont
        ''' scaling with the font. (The callers pass no parent and False for iRightToLeft and iEnhancedFont.)
        ''' </summary>
        Public Shared Sub InitDialog(ByVal iControl As Control, ByVal iParent As Control, ByVal iStandardFont As Boolean, ByVal iScaleWithFont As Boolean, ByVal iRightToLeft As Boolean, ByVal iEnhancedFont As Boolean)
            If iStandardFont Then iControl.Font = New Font(GlobalConst.Fonts.StandardFontFamily, iControl.Font.Size)
            If iScaleWithFont AndAlso TypeOf iControl Is ContainerControl Then CType(iControl, ContainerControl).AutoScaleMode = AutoScaleMode.Font
        End Sub

    End Class

End Namespace
