Namespace Global.com.sap.bi.et.wad.pageobjects

    ''' <summary>A view of a template in the designer's editor.</summary>
    Public Interface IWADctlView
        ''' <summary>Called once the view is placed in the editor.</summary>
        Sub Init()
    End Interface

End Namespace
