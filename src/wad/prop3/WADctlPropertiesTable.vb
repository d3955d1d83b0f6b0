Imports System.Xml
Imports com.sap.bi.et.common.F4Service
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.WADServices

Namespace Global.com.sap.bi.et.wad.prop3

    ''' <summary>
    ''' The property grid: one row per parameter of a parameter instance tree, nested parameters
    ''' indented below theirs, with the value (bold where the element holds its own) and the
    ''' default beside it. An edited value is written through WADcParameterInstance.setValue.
    ''' Choices, booleans and references to items or data providers are picked from lists;
    ''' composites, lists and commands are edited through their parts or their own editors.
    ''' </summary>
    Public Class WADctlPropertiesTable
        Inherits UserControl

        Private WithEvents mGrid As New DataGridView
        Private WithEvents mPicker As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Visible = False}
        Private mRoot As WADcParameterInstance
        Private mInclude As String()
        Private mExclude As String()
        Private mFilling As Boolean

        Public Sub New()
            mGrid.Name = "grdParameters"
            mGrid.Dock = DockStyle.Fill
            mGrid.AllowUserToAddRows = False
            mGrid.AllowUserToDeleteRows = False
            mGrid.RowHeadersVisible = False
            mGrid.BackgroundColor = Color.White
            mGrid.EditMode = DataGridViewEditMode.EditOnEnter
            mGrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            mGrid.Columns.Add("colName", "Parameter")
            mGrid.Columns.Add("colValue", "Value")
            mGrid.Columns.Add("colDefault", "Default")
            mGrid.Columns.Add(New DataGridViewButtonColumn With {.Name = "colF4", .HeaderText = "", .Width = 28, .AutoSizeMode = DataGridViewAutoSizeColumnMode.None})
            mGrid.Columns(0).ReadOnly = True
            mGrid.Columns(2).ReadOnly = True
            Controls.Add(mGrid)
            mGrid.Controls.Add(mPicker)
        End Sub

        ''' <summary>True before a rebuild of the rows, False after it: the grid is laid out once.</summary>
        Public Sub SetRefresh(ByVal iOn As Boolean)
            If iOn Then
                mGrid.SuspendLayout()
            Else
                mGrid.ResumeLayout()
            End If
        End Sub

        ''' <summary>Shows only the parameters of the groups in iInclude (Nothing: all) that are not in iExclude.</summary>
        Public Sub SetGroupFilter(ByVal iInclude As String(), ByVal iExclude As String())
            mInclude = iInclude
            mExclude = iExclude
        End Sub

        ''' <summary>Shows all the parameters below iParam. (The callers pass -1 as iDepth, all levels, and 0 as iIndent.)</summary>
        Public Sub SetRootParameter(ByVal iParam As WADcParameterInstance, ByVal iDepth As Integer, ByVal iIndent As Integer)
            mRoot = iParam
            Fill()
        End Sub

        Public Sub ClearScreen()
            mRoot = Nothing
            mGrid.Rows.Clear()
        End Sub

        Private Sub Fill()
            Dim tRow As Integer = -1, tCol As Integer = -1
            If mGrid.CurrentCell IsNot Nothing Then
                tRow = mGrid.CurrentCell.RowIndex
                tCol = mGrid.CurrentCell.ColumnIndex
            End If
            mFilling = True
            mPicker.Visible = False
            mGrid.Rows.Clear()
            If mRoot IsNot Nothing Then
                For Each tParam As WADcParameterInstance In mRoot.Children
                    Dim tGroup As String = tParam.MDParam.Group
                    If (mInclude Is Nothing OrElse Array.IndexOf(mInclude, tGroup) >= 0) AndAlso (mExclude Is Nothing OrElse Array.IndexOf(mExclude, tGroup) < 0) Then
                        AddRows(tParam, 0)
                    End If
                Next
            End If
            If tRow >= 0 AndAlso tRow < mGrid.Rows.Count Then mGrid.CurrentCell = mGrid.Rows(tRow).Cells(tCol)
            mFilling = False
        End Sub

        Private Sub AddRows(ByVal iParam As WADcParameterInstance, ByVal iIndent As Integer)
            Dim tRow As New DataGridViewRow
            tRow.Tag = iParam
            tRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = New String(" "c, 4 * iIndent) & iParam.ParamName})
            tRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = iParam.Value, .ReadOnly = Choices(iParam) IsNot Nothing})
            tRow.Cells.Add(New DataGridViewTextBoxCell With {.Value = iParam.DefaultValue})
            tRow.Cells.Add(If(HasF4(iParam), CType(New DataGridViewButtonCell With {.Value = "..."}, DataGridViewCell), New DataGridViewTextBoxCell With {.ReadOnly = True}))
            tRow.Cells(1).ToolTipText = iParam.Text
            If iParam.hasValue Then tRow.Cells(1).Style.Font = New Font(mGrid.Font, FontStyle.Bold)
            Select Case CStr(iParam.PARAMTYPE)
                Case "COMPOSITE", "LIST", "COMMAND"
                    tRow.Cells(1).ReadOnly = True
                    tRow.Cells(1).Style.BackColor = SystemColors.Control
            End Select
            mGrid.Rows.Add(tRow)
            For Each tChild As WADcParameterInstance In iParam.Children
                AddRows(tChild, iIndent + 1)
            Next
        End Sub

        ''' <summary>The values to pick from, or Nothing for a value that is typed.</summary>
        Private Shared Function Choices(ByVal iParam As WADcParameterInstance) As ArrayList
            Dim tChoices As New ArrayList
            Select Case CStr(iParam.PARAMTYPE)
                Case "BOOLEAN"
                    tChoices.AddRange(New String() {"true", "false"})
                Case "CHOICE"
                    For Each tOption As WADcMDParam In iParam.MDParam.Children
                        tChoices.Add(tOption.Name)
                    Next
                Case "ITEM_REF", "DATA_PROVIDER_REF"
                    Dim tKind As String = If(CStr(iParam.PARAMTYPE) = "ITEM_REF", "item", "data_provider")
                    For Each tNode As XmlElement In iParam.ContextNode.OwnerDocument.GetElementsByTagName(tKind, BINamespaceManager.STR_NAMESPACE_BI)
                        If tNode.GetAttribute("name") <> "" AndAlso tNode.GetAttribute("islibitem") <> "true" Then tChoices.Add(tNode.GetAttribute("name"))
                    Next
                Case Else
                    Return Nothing
            End Select
            Return tChoices
        End Function

        ''' <summary>True for a parameter with a value help of its own: an F4 type, an open dialog, a text, URL or command editor, the member selector.</summary>
        Private Shared Function HasF4(ByVal iParam As WADcParameterInstance) As Boolean
            Return iParam.MDParam.F4TYPE <> "" OrElse iParam.MDParam.IsOpenDialog OrElse Array.IndexOf(New String() {"TEXT", "URL", "URN", "COMMAND"}, CStr(iParam.PARAMTYPE)) >= 0 OrElse
                WADSelectorIntegration.IsSelectorTriggerParameter(iParam.ContextNode.GetAttribute("type"), iParam, False)
        End Function

        ' The F4 button runs the parameter's value help (the application's F4 service for parameters); the rows show what it wrote.
        Private Sub mGrid_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles mGrid.CellContentClick
            If e.RowIndex < 0 OrElse e.ColumnIndex <> 3 OrElse Not TypeOf mGrid.Rows(e.RowIndex).Cells(3) Is DataGridViewButtonCell Then Return
            Dim tService As F4DialogReturnValuesService = CType(F4DefaultServiceProvider.DefInstance.ObtainF4Service("F4:PARAM"), F4DialogReturnValuesService)
            If tService.RunF4(New Object() {"F4:PARAMINSTANCE", Nothing, mGrid.Rows(e.RowIndex).Tag}, FindForm()) IsNot Nothing Then BeginInvoke(New MethodInvoker(AddressOf Fill))
        End Sub

        ' A value to pick from a list is picked in a drop-down list laid over the cell.
        Private Sub mGrid_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles mGrid.CellClick
            mPicker.Visible = False
            If e.RowIndex < 0 OrElse e.ColumnIndex <> 1 Then Return
            Dim tParam As WADcParameterInstance = CType(mGrid.Rows(e.RowIndex).Tag, WADcParameterInstance)
            Dim tChoices As ArrayList = Choices(tParam)
            If tChoices Is Nothing Then Return
            If Not tChoices.Contains(tParam.Value) Then tChoices.Insert(0, tParam.Value)
            mPicker.Items.Clear()
            mPicker.Items.AddRange(tChoices.ToArray)
            mPicker.SelectedItem = tParam.Value
            mPicker.Tag = tParam
            mPicker.Bounds = mGrid.GetCellDisplayRectangle(1, e.RowIndex, False)
            mPicker.Visible = True
            mPicker.Focus()
        End Sub

        Private Sub mPicker_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles mPicker.SelectionChangeCommitted
            mPicker.Visible = False
            Write(CType(mPicker.Tag, WADcParameterInstance), CStr(mPicker.SelectedItem))
        End Sub

        Private Sub mGrid_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles mGrid.CellValueChanged
            If mFilling OrElse e.RowIndex < 0 OrElse e.ColumnIndex <> 1 Then Return
            Write(CType(mGrid.Rows(e.RowIndex).Tag, WADcParameterInstance), CStr(mGrid.Rows(e.RowIndex).Cells(1).Value))
        End Sub

        Private Sub Write(ByVal iParam As WADcParameterInstance, ByVal iValue As String)
            If iValue Is Nothing Then iValue = ""
            If iValue = iParam.Value AndAlso iParam.hasValue Then Return
            iParam.setValue(iValue, iValue)
            ' The rows follow after the edit has ended: a choice may have changed the parameters shown.
            BeginInvoke(New MethodInvoker(AddressOf Fill))
        End Sub

    End Class

End Namespace
