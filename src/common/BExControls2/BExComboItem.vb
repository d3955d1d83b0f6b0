Namespace Global.com.sap.bi.et.common.BExControls2

    ''' <summary>An entry of an image combo box: its key, its text, its images (plain and selected) and its indent level.</summary>
    Public Class BExComboItem
        Public Key As String
        Public Text As String
        Public Image As Image
        Public SelectedImage As Image
        Public Indent As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal iKey As String, ByVal iText As String, ByVal iImage As Image, ByVal iSelectedImage As Image, ByVal iIndent As Integer)
            Key = iKey
            Text = iText
            Image = iImage
            SelectedImage = iSelectedImage
            Indent = iIndent
        End Sub

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

End Namespace
