Namespace Global.com.sap.bi.et.wad.wadconst

    ''' <summary>
    ''' The designer's texts. A text is named by its key and carries its default; &amp;1..&amp;n in it
    ''' are filled with the arguments.
    ''' </summary>
    Public Class WADR3Text
        Public Shared ReadOnly cOK As String = "OK"
        Public Shared ReadOnly cCANCEL As String = "Cancel"
        Public Shared ReadOnly cHELP As String = "Help"
        Public Shared ReadOnly cNEXT As String = "Next >"
        Public Shared ReadOnly cBACK As String = "< Back"
        Public Shared ReadOnly cDELETE As String = "Delete"
        Public Shared ReadOnly cSAVE As String = "Save"
        Public Shared ReadOnly cSAVEAsDDD As String = "Save As..."
        Public Shared ReadOnly cIMPOSSIBLENOTCON As String = "Not possible without a connection to the server"

        Public Shared Function WADText(ByVal iKey As String, ByVal iDefault As String, ByVal ParamArray iArgs As String()) As String
            Dim tText As String = iDefault
            If tText Is Nothing Then tText = iKey
            For i As Integer = iArgs.Length To 1 Step -1
                tText = tText.Replace("&" & i.ToString, iArgs(i - 1))
            Next
            Return tText
        End Function
    End Class

End Namespace
