Namespace Global.com.sap.bi.et.common.BExControls

    Public Class BExControlsConst

        ''' <summary>Whether an input control keeps its value in the registry: None as its keys say, NoReg never.</summary>
        Public Enum EnumRegMode
            None
            NoReg
        End Enum

    End Class

    ''' <summary>A restriction of what may be typed into an input control.</summary>
    Public Interface IBExBCRestriction

        Enum BExBCRestrictionMode
            None
        End Enum

        Property RestrictionMode() As BExBCRestrictionMode
        ''' <summary>The characters the restriction is about.</summary>
        Property Charlist() As String

    End Interface

End Namespace
