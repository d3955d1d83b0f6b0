Imports com.sap.bi.et.common.BExControls.BExBCTwoColumnDD

Namespace Global.com.sap.bi.et.wad.WADServices

    ''' <summary>
    ''' The values a value help offers for a parameter: key/text entries in the server's order,
    ''' and the messages (XML) the server gave with them.
    ''' </summary>
    Public Class WADKeyValueSet
        Inherits ArrayList

        Public ReadOnly Property Name() As String
        Public Property ResultMessages() As String

        Public Sub New(ByVal iName As String)
            Name = iName
        End Sub

        ''' <summary>Adds an entry with that key and text.</summary>
        Public Sub AddKeyText(ByVal iKey As String, ByVal iText As String)
            Add(New Entry(iKey, iText))
        End Sub

        Public Function GetFirstEntry() As IBExCBItemKeyText
            Return CType(Me(0), IBExCBItemKeyText)
        End Function

        ''' <summary>The position of the entry with that key, -1 when there is none.</summary>
        Public Function getValueKeyIndex(ByVal iKey As String) As Integer
            For i As Integer = 0 To Count - 1
                If CType(Me(i), IBExCBItemKeyText).getKey = iKey Then Return i
            Next
            Return -1
        End Function

        Private Class Entry
            Implements IBExCBItemKeyText
            Private ReadOnly mKey As String
            Private ReadOnly mText As String

            Public Sub New(ByVal iKey As String, ByVal iText As String)
                mKey = iKey
                mText = iText
            End Sub

            Public Function getKey() As String Implements IBExCBItemKeyText.getKey
                Return mKey
            End Function

            Public Function getText() As String Implements IBExCBItemKeyText.getText
                Return mText
            End Function
        End Class

    End Class

End Namespace
