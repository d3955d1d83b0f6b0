Namespace Global.com.sap.bi.et.common.BExControls

    ''' <summary>Marks the input field that a check found fault with.</summary>
    Public Class BExBCHighLight

        Private Shared ReadOnly cHighLight As Color = Color.MistyRose

        ''' <summary>
        ''' Highlights the child of iParent named iInputFieldName and takes the highlight off every
        ''' other child; "" takes it off all. iDeep: the children's children as well.
        ''' </summary>
        Public Shared Sub HighLightChildren(ByVal iParent As Control, ByVal iInputFieldName As String, ByVal iDeep As Boolean)
            For Each tChild As Control In iParent.Controls
                If iInputFieldName <> "" AndAlso tChild.Name = iInputFieldName Then
                    tChild.BackColor = cHighLight
                ElseIf tChild.BackColor = cHighLight Then
                    tChild.ResetBackColor()
                End If
                If iDeep Then HighLightChildren(tChild, iInputFieldName, True)
            Next
        End Sub

    End Class

End Namespace
