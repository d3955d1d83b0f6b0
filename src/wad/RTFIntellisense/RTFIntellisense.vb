Namespace Global.com.sap.bi.et.wad.RTFIntellisense

    ''' <summary>The intellisense drop-down of the rich-text editor.</summary>
    Public NotInheritable Class WADISDropDown

        ''' <summary>
        ''' An entry of the drop-down asks for an extended value help by its URN (biwad://...); the
        ''' handler answers with Result (OK, Cancel) and the values chosen.
        ''' </summary>
        Public Class ProvideExtendedValueHelpEventArgs
            Inherits EventArgs

            Public ReadOnly Property URN() As String
            Public Property Result() As DialogResult = DialogResult.None
            Public Property ResultValues() As String()

            Public Sub New(ByVal iURN As String)
                URN = iURN
            End Sub
        End Class

    End Class

    ''' <summary>The rich-text editor with intellisense; the designer answers its extended value helps.</summary>
    Public Class WADRTFISEditor

        Public Shared Event ProvideExtendedValueHelp(ByVal iSender As Object, ByVal aArgs As WADISDropDown.ProvideExtendedValueHelpEventArgs)

        ''' <summary>Asks the designer for the extended value help of the URN; the answer is in the returned arguments.</summary>
        Public Shared Function RequestExtendedValueHelp(ByVal iSender As Object, ByVal iURN As String) As WADISDropDown.ProvideExtendedValueHelpEventArgs
            Dim tArgs As New WADISDropDown.ProvideExtendedValueHelpEventArgs(iURN)
            RaiseEvent ProvideExtendedValueHelp(iSender, tArgs)
            Return tArgs
        End Function

    End Class

End Namespace
