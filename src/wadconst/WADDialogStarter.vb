Namespace Global.com.sap.bi.et.wad.wadconst

    ''' <summary>Shows the designer's dialogs modally, owned by the window that opens them.</summary>
    Public Class WADDialogStarter
        ''' <summary>
        ''' Shows the form modally and returns its result, centred on and owned by iParentForm when
        ''' that window is shown, otherwise centred on the screen.
        ''' </summary>
        Public Shared Function ShowDialog(ByVal iForm As Form, ByVal iParentForm As Form, Optional ByVal iArg3 As Object = Nothing, Optional ByVal iArg4 As Object = Nothing) As DialogResult
            If iParentForm IsNot Nothing AndAlso iParentForm.Visible Then
                iForm.StartPosition = FormStartPosition.CenterParent
                Return iForm.ShowDialog(iParentForm)
            End If
            ' With no visible owner, CenterParent has nothing to centre on, so the screen is used.
            iForm.StartPosition = FormStartPosition.CenterScreen
            Return iForm.ShowDialog()
        End Function
    End Class

End Namespace
