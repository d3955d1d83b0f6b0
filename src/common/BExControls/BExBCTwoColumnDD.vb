Namespace Global.com.sap.bi.et.common.BExControls

    ''' <summary>The two-column (key and text) drop-down lists of the designer: what their entries offer.</summary>
    Public NotInheritable Class BExBCTwoColumnDD

        ''' <summary>An entry of a two-column list: its key and its text.</summary>
        Public Interface IBExCBItemKeyText
            Function getKey() As String
            Function getText() As String
        End Interface

    End Class

End Namespace
