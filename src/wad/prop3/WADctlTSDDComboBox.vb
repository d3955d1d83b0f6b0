Imports com.sap.bi.et.wad.WADServices

Namespace Global.com.sap.bi.et.wad.prop3

    ''' <summary>A drop-down of the property grid that edits one parameter; CommitValue writes its text into it.</summary>
    Public Class WADctlTSDDComboBox
        Inherits ComboBox

        Public Property Parameter() As WADcParameterInstance

        Public Sub CommitValue()
            Parameter.setValue(Text, Text)
        End Sub

    End Class

End Namespace
