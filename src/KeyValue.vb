''' <summary>The typed data set of key/value lists (table DTSKeyValue: NR, KEY, VALUE) that the value-help grids show.</summary>
Public Class KeyValue
    Inherits DataSet

    Public ReadOnly Property DTSKeyValue() As DTSKeyValueDataTable

    ''' <summary>
    ''' The table is made and added here, so DTSKeyValue and Tables("DTSKeyValue") are the same
    ''' object.
    ''' </summary>
    Public Sub New()
        DataSetName = "KeyValue"
        DTSKeyValue = New DTSKeyValueDataTable
        Tables.Add(DTSKeyValue)
    End Sub

    Public Class DTSKeyValueDataTable
        Inherits DataTable

        Public Sub New()
            MyBase.New("DTSKeyValue")
            ' Columns are added in the order NR, KEY, VALUE; AddDTSKeyValueRow fills ItemArray by
            ' position and relies on that order.
            Columns.Add("NR", GetType(Integer))
            Columns.Add("KEY", GetType(String))
            Columns.Add("VALUE", GetType(String))
        End Sub

        Protected Overrides Function GetRowType() As Type
            Return GetType(DTSKeyValueRow)
        End Function

        ''' <summary>
        ''' With GetRowType, this makes NewRow build a DTSKeyValueRow, so the cast in
        ''' AddDTSKeyValueRow holds.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal iBuilder As DataRowBuilder) As DataRow
            Return New DTSKeyValueRow(iBuilder)
        End Function

        ''' <summary>
        ''' NR is stored as the caller gives it; the table numbers no rows itself.
        ''' </summary>
        Public Function AddDTSKeyValueRow(ByVal NR As Integer, ByVal KEY As String, ByVal VALUE As String) As DTSKeyValueRow
            Dim tRow As DTSKeyValueRow = CType(NewRow(), DTSKeyValueRow)
            tRow.ItemArray = New Object() {NR, KEY, VALUE}
            Rows.Add(tRow)
            Return tRow
        End Function
    End Class

    Public Class DTSKeyValueRow
        Inherits DataRow

        Friend Sub New(ByVal iBuilder As DataRowBuilder)
            MyBase.New(iBuilder)
        End Sub

        ''' <summary>The position of the entry in the list the table was filled from.</summary>
        Public ReadOnly Property NR() As Integer
            Get
                ' A row whose NR holds DBNull makes CInt throw an InvalidCastException.
                Return CInt(Me("NR"))
            End Get
        End Property
    End Class

End Class
