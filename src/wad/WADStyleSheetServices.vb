Namespace Global.com.sap.bi.et.wad.WADStyleSheetServices

    ''' <summary>A box for choosing an image of the style sheets; the URI dialog declares one but does not show it.</summary>
    Public Class WADImgSelectBox
        Inherits UserControl
    End Class

End Namespace
