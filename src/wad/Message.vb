Namespace Global.com.sap.bi.et.wad

    ''' <summary>The designer's message boxes.</summary>
    Public Class Message

        Public Shared Function MsgBox(ByVal iText As String, Optional ByVal iStyle As MsgBoxStyle = MsgBoxStyle.ApplicationModal, Optional ByVal iOwner As Object = Nothing) As MsgBoxResult
            ' The low three bits hold the button set, and the MsgBoxStyle values there equal the
            ' MessageBoxButtons values. YesNo (4) becomes MessageBoxButtons.YesNo.
            Dim tButtons As MessageBoxButtons = CType(iStyle And 7, MessageBoxButtons)
            Dim tIcon As MessageBoxIcon = MessageBoxIcon.None
            ' The order of these checks matters. Exclamation (48) contains the bits of Critical
            ' (16) and Question (32), so it passes those earlier checks too, and only the later
            ' assignment leaves Warning.
            If (iStyle And MsgBoxStyle.Critical) = MsgBoxStyle.Critical Then tIcon = MessageBoxIcon.Error
            If (iStyle And MsgBoxStyle.Question) = MsgBoxStyle.Question Then tIcon = MessageBoxIcon.Question
            If (iStyle And MsgBoxStyle.Exclamation) = MsgBoxStyle.Exclamation Then tIcon = MessageBoxIcon.Warning
            If (iStyle And MsgBoxStyle.Information) = MsgBoxStyle.Information Then tIcon = MessageBoxIcon.Information
            ' An owner that is not a window passes Nothing. The product name is the title, and the
            ' result casts directly because DialogResult and MsgBoxResult share their numbers (OK
            ' 1 through No 7).
            Return CType(MessageBox.Show(TryCast(iOwner, IWin32Window), iText, Application.ProductName, tButtons, tIcon), MsgBoxResult)
        End Function

        Public Shared Function QuestionYesNo(ByVal iQuestion As String, ByVal iTitle As String) As MsgBoxResult
            Return CType(MessageBox.Show(iQuestion, iTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question), MsgBoxResult)
        End Function

        Public Shared Sub Warning(ByVal iTitle As String, ByVal iText As String)
            MessageBox.Show(iText, iTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Sub

    End Class

End Namespace
