' A value-help user control that lists key/text items in a grid, narrows them by a key prefix
' typed into a text box, and reports the chosen item. SetData copies each supplied item into the
' KeyValue1 table, and the grid shows that table through dtvValues. Grid events keep
' SelectedObjectIndex in step with the current row and raise SelectionChanged. SelectedValue maps
' the current view row back to the original list item. The OK and Cancel buttons and a
' double-click raise Close with true or false.
Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.appl
Imports com.sap.bi.et.wad.wadconst

Public Class WADctlValueHelpDisplay
    Inherits com.sap.bi.et.wad.ui.Forms.UserControl

    ''' <summary>
    ''' Stays false until Load has bound the table, so filter text changes during setup are ignored.
    ''' </summary>
    Private m_Initialized As Boolean = False

    Private Sub WADctlValueHelpDisplay_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FillAttributes()
        m_Initialized = True
        Me.ResumeLayout(True)
        ' Resizing after layout resumes makes the value column fill the grid width.
        Me.dtgValues_Resize(Nothing, Nothing)
    End Sub

    Private Function FillAttributes()
        dtgValues.BeginInit()
        dtvValues.Table = KeyValue1.DTSKeyValue
        dtgValues.EndInit()
        dtgValues_Resize(Nothing, Nothing)
    End Function

    Private Sub dtgValues_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtgValues.Resize
        ' The value column takes the grid width less the key column and a 20-pixel margin; a
        ' 300-wide grid with a 100-wide key column gives 180.
        dcoValue.Width = Me.dtgValues.Width - dcoProperty.Width - 20
    End Sub

    Private Sub dcoProperty_WidthChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dcoProperty.WidthChanged
        ' Keeps the filter box as wide as the key column.
        txtPropertyName.Width = dcoProperty.Width
    End Sub

    ''' <summary>
    ''' Last prefix the view accepted, used to restore the filter text after an evaluation error.
    ''' </summary>
    Private mLastValidFilter As String = ""
    Private Sub txtPropName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPropertyName.TextChanged
        Try
            If Not m_Initialized Then
                Return
            End If
            ' Asterisks and then spaces are stripped from both ends, so "*ab*" and "ab" give the
            ' same prefix "ab"; an empty result clears the filter.
            Dim lsPropFilter As String = txtPropertyName.Text.Trim("*"c)
            lsPropFilter = lsPropFilter.Trim
            If lsPropFilter = String.Empty Then
                dtvValues.RowFilter = ""
                mLastValidFilter = ""
            Else
                Dim lsNewFilter As String = ""
                ' Single quotes are doubled, so the prefix O'B becomes KEY LIKE 'O''B*'.
                lsNewFilter = "KEY LIKE '" & lsPropFilter.Replace("'", "''") & "*'"
                Try
                    dtvValues.RowFilter = lsNewFilter
                    mLastValidFilter = lsPropFilter
                Catch errException As Data.SyntaxErrorException
                    Message.MsgBox(WADR3Text.WADText("929", "This filter expression has incorrect syntax."), vbOKOnly, Nothing)
                Catch errException As Data.EvaluateException
                    ' Within this method, e is Nothing only on the call made below, so a second
                    ' failure resets the text to "*" and clears the filter instead of recursing
                    ' again.
                    If e Is Nothing Then
                        txtPropertyName.Text = "*"
                        dtvValues.RowFilter = ""
                        Return
                    End If
                    txtPropertyName.Text = mLastValidFilter
                    lsNewFilter = "KEY LIKE '" & mLastValidFilter & "*'"
                    ' Reapplies the restored prefix, flagged by the Nothing arguments.
                    txtPropName_TextChanged(Nothing, Nothing)
                End Try
            End If
            Refresh()
        Catch ex As Exception
            Log.Trace.Exception(ex, Nothing)
        End Try
    End Sub

    Friend Sub SetData(ByVal iList As System.Collections.IList)
        If TypeOf iList Is WADServices.WADKeyValueSet Then
            Me.ctlMessages.SetMessages(CType(iList, WADServices.WADKeyValueSet))
        End If
        ' Kept so SelectedValue can return the original item rather than a table row.
        mList = iList
        ' Old rows are cleared so each call replaces the list rather than appending to it. The grid
        ' is unbound meanwhile: rows added to its empty list leave its current cell stuck (Mono).
        dtgValues.DataSource = Nothing
        KeyValue1.DTSKeyValue.Clear()
        Dim idx As Integer
        For Each loItem As BExControls.BExBCTwoColumnDD.IBExCBItemKeyText In iList
            ' idx starts at 0 and stores each item's position in iList as NR, so rows can be
            ' traced back even when the view is filtered.
            KeyValue1.DTSKeyValue.AddDTSKeyValueRow(idx, loItem.getKey, loItem.getText)
            idx = idx + 1
        Next
        dtgValues.DataSource = dtvValues
        ' Removes any earlier prefix filter so the new list shows in full, although the filter box
        ' keeps its text.
        dtvValues.RowFilter = ""
        FillAttributes()
    End Sub

    Friend ReadOnly Property SelectedValue() As BExControls.BExBCTwoColumnDD.IBExCBItemKeyText
        Get
            ' A negative index means there is no current row; the SelectedObjectIndex setter also
            ' disables OK in that case.
            If mSelectedObjectIndex < 0 Then
                Return Nothing
            End If
            Dim loRow As KeyValue.DTSKeyValueRow = Nothing
            Try
                ' The index counts rows of the filtered view, not the list. For example, if the
                ' second visible row has NR 7, list item 7 is returned.
                loRow = CType(dtvValues.Item(mSelectedObjectIndex).Row, KeyValue.DTSKeyValueRow)
            Catch err As IndexOutOfRangeException
                Return Nothing
            End Try
            Return CType(mList.Item(loRow.NR), BExControls.BExBCTwoColumnDD.IBExCBItemKeyText)
        End Get
    End Property

    Friend Property SelectedIndex() As Integer
        Get
            Return Me.dtgValues.CurrentRowIndex
        End Get
        Set(ByVal Value As Integer)
            Me.dtgValues.CurrentRowIndex = Value
        End Set
    End Property

    Private mSelectedObjectIndex As Integer = 0
    Private Property SelectedObjectIndex() As Integer
        Get
            Return mSelectedObjectIndex
        End Get
        Set(ByVal Value As Integer)
            ' OK is enabled only while a row index of 0 or above is current.
            Me.btnOK.Enabled = Value >= 0
            mSelectedObjectIndex = Value
        End Set
    End Property

    Private mList As System.Collections.IList
    Private Sub dtgValues_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles dtgValues.Navigate
        SelectedObjectIndex = Me.dtgValues.CurrentRowIndex
        RaiseEvent SelectionChanged()
    End Sub
    Friend Event SelectionChanged()

    Private Sub dtgValues_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtgValues.Click
        SelectedObjectIndex = Me.dtgValues.CurrentRowIndex
        RaiseEvent SelectionChanged()
    End Sub

    Private Sub dtgValues_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtgValues.GotFocus
        SelectedObjectIndex = Me.dtgValues.CurrentRowIndex
        RaiseEvent SelectionChanged()
    End Sub

    Private Sub dtgValues_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dtgValues.KeyPress
        SelectedObjectIndex = Me.dtgValues.CurrentRowIndex
        RaiseEvent SelectionChanged()
    End Sub

    Private Sub dtgValues_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtgValues.DoubleClick
        SelectedObjectIndex = Me.dtgValues.CurrentRowIndex
        RaiseEvent SelectionChanged()
        ' A double-click confirms the selection just as OK does.
        Me.btnOK_Click(Nothing, Nothing)
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        RaiseEvent Close(True)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        RaiseEvent Close(False)
    End Sub

    Friend Event Close(ByVal iResult As Boolean)

    Private Sub dtgValues_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtgValues.CurrentCellChanged
        ' Updates the index without raising SelectionChanged, unlike the other grid handlers.
        SelectedObjectIndex = Me.dtgValues.CurrentRowIndex
    End Sub
End Class
