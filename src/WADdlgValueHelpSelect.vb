' A modal dialog that picks a value for a parameter in one of three ways: from a value-help list,
' by typing it in, or by taking the default (no value, or mandatory) option. On load it gets a
' key/value set, either from a predefined set the caller supplied or from the F4 help provider for
' the parameter node. It then strips the "%NV%" and "%NM%" placeholder entries and shows either
' the list control or the result-unavailable control, with a radio button preselected from the
' current value. The Close event of each control goes to AssignValueAndPostProcess, which stores
' the choice in OutputValue (predefined mode) or writes it to the node, and hides the dialog with
' OK only when a value was set. PickValueHelp is the shared entry point: it sets the node before
' showing the dialog and turns the dialog result into a Boolean.
Imports com.sap.bi.common.Collections

Imports com.sap.bi.et.common.appl
Imports com.sap.bi.et.wad.WADServices
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.bex

Public Class WADdlgValueHelpSelect

#Region "Member Variables"

    ''' <summary>
    ''' Parameter being edited. Outside predefined mode, Load reads its ParamName, MDParam and
    ''' Value, so it must be assigned before the form loads, as PickValueHelp does.
    ''' </summary>
    Private Node As WADcParameterInstance

    Private mPredefinedResultSet As WADKeyValueSet
    ''' <summary>
    ''' boolean to say if we have a pre/defined ComboBoxSetDictionary for this Property
    ''' or we should construct an own internally
    ''' </summary>
    ''' <remarks></remarks>
    Private mUsePredefinedResultSet As Boolean

    ''' <summary>
    ''' output value - holds the selected valuehelp/first column value
    ''' </summary>
    ''' <remarks></remarks>
    Private mOutputValue As String

    ''' <summary>
    ''' Set by Load when the value set's only entry is the "%NM%" placeholder; pNull is the same for
    ''' "%NV%".
    ''' </summary>
    Dim pMandatory As Boolean
    Dim pNull As Boolean

#End Region

#Region "GUI Event handling code"

    ''' <summary>
    ''' Typing in or entering the text box checks the Manual Input radio, and a list selection
    ''' checks the Listed Value radio. The checked radio therefore follows the last input the user
    ''' touched, and AssignValueAndPostProcess decides by it.
    ''' </summary>
    Private Sub txtCustomValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustomValue.TextChanged
        rdbtnCustom.Checked = True
    End Sub
    Private Sub txtCustomValue_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustomValue.Enter
        rdbtnCustom.Checked = True
    End Sub
    Private Sub ctlValueHelp_SelectionChanged() Handles ctlValueHelp.SelectionChanged
        rdbtnValuehelp.Checked = True
    End Sub
    ''' <summary>
    ''' Handles the following buttons:
    ''' OK button
    ''' Cancel button
    ''' </summary>
    ''' <param name="iResult">result of pressing</param>
    Private Sub ctlValueHelp_Close(ByVal iResult As Boolean) Handles ctlValueHelp.Close
        AssignValueAndPostProcess(iResult)
    End Sub

#End Region ' GUI Event handling code

#Region "Single call to Dialog Control"
    ''' <summary>
    ''' Shared handler for both controls' Close. True means OK: the checked radio picks the source,
    ''' and the dialog hides with OK only after a value was set. False hides with Cancel and changes
    ''' nothing.
    ''' </summary>
    Private Sub AssignValueAndPostProcess(ByVal iResult As Boolean)
        If iResult Then
            Dim lSetSucstatus As Boolean = False

            ' Predefined mode writes only mOutputValue and leaves Node alone: the list gives the
            ' selected key, manual input gives the typed text, and Default gives an empty string.
            If Me.UsePredefinedResultSet Then
                If Me.rdbtnValuehelp.Checked Then
                    If ctlValueHelp.SelectedValue IsNot Nothing Then
                        mOutputValue = ctlValueHelp.SelectedValue.getKey
                        lSetSucstatus = True
                    Else
                        ' With no row selected, the user gets a message and lSetSucstatus stays
                        ' False, so the dialog stays open for another try.
                        Message.MsgBox(WADR3Text.WADText("983", "Nothing is selected"), MsgBoxStyle.OkOnly, Nothing)
                    End If

                ElseIf Me.rdbtnCustom.Checked Then
                    mOutputValue = txtCustomValue.Text
                    lSetSucstatus = True

                ElseIf Me.rdbtnDefault.Checked Then
                    mOutputValue = String.Empty
                    lSetSucstatus = True
                Else
                    Log.Trace.Fail("this must not happen", "")
                End If
            Else
                If Me.rdbtnValuehelp.Checked Then
                    If ctlValueHelp.SelectedValue IsNot Nothing Then
                        ' Node mode stores key and display text together. Manual input uses the
                        ' typed text for both.
                        Me.Node.setValue(ctlValueHelp.SelectedValue.getKey, ctlValueHelp.SelectedValue.getText)
                        lSetSucstatus = True
                    Else
                        Message.MsgBox(WADR3Text.WADText("983", "Nothing is selected"), MsgBoxStyle.OkOnly, Nothing)
                    End If
                ElseIf Me.rdbtnCustom.Checked Then
                    Me.Node.setValue(txtCustomValue.Text, txtCustomValue.Text)
                    lSetSucstatus = True
                ElseIf Me.rdbtnDefault.Checked Then
                    ' Default maps to a placeholder key plus fixed text: "%NM%" for a mandatory
                    ' parameter, "%NV%" otherwise.
                    If (Me.Node.MDParam.MANDATORY) Then
                        Me.Node.setValue("%NM%", GlobalConst.cMANDATORYFixText)
                    Else
                        Me.Node.setValue("%NV%", GlobalConst.cNOVALUEFixText)
                    End If
                    lSetSucstatus = True
                Else
                    Log.Trace.Fail("this must not happen", "")
                End If
            End If
            If (lSetSucstatus) Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Hide()
            End If
        Else
            ' cancel pressed
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Hide()
        End If
    End Sub

    Friend Shared Function PickValueHelp(ByVal lps As WADcParameterInstance) As Boolean
        Dim lDialog As New WADdlgValueHelpSelect
        lDialog.Node = lps
        Dim lReturn As DialogResult = WADDialogStarter.ShowDialog(lDialog, Nothing, Nothing, Nothing)

        ' Starts False, so a result other than OK or Cancel also counts as not picked.
        Dim lvalue As Boolean
        Select Case lReturn
            Case DialogResult.OK
                lvalue = True
            Case DialogResult.Cancel
                lvalue = False
            Case Else
        End Select
        Return lvalue

    End Function

#Region "UsePredefinedResultSet"
    Public Property UsePredefinedResultSet() As Boolean
        Get
            Return mUsePredefinedResultSet
        End Get
        Set(ByVal Value As Boolean)
            mUsePredefinedResultSet = Value

            ' The assertion runs on every set, even to False, so PredefinedResultSet should be
            ' assigned before this property.
            Log.Trace.Assert(mPredefinedResultSet IsNot Nothing, "No information provided")
        End Set
    End Property

    Public Property PredefinedResultSet() As WADKeyValueSet
        Get
            Return mPredefinedResultSet
        End Get
        Set(ByVal Value As WADKeyValueSet)
            mPredefinedResultSet = Value
        End Set
    End Property

    Public ReadOnly Property OutputValue() As String
        Get
            Return mOutputValue
        End Get
    End Property
#End Region ' UsePredefinedResultSet

#End Region

#Region "unavailable value help executed code"

    Private Sub ctlUnavailable_Close(ByVal iResult As Boolean) Handles ctlResUnavail.Close
        AssignValueAndPostProcess(iResult)
    End Sub

#End Region ' unavailable value help executed code

#Region "load data into form and display"
    Private Sub dlgValueHelpSelect_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' setting title and default property button text
            rdbtnValuehelp.Text = WADR3Text.WADText("H07", "Listed Value")
            rdbtnCustom.Text = WADR3Text.WADText("H08", "Manual Input")
            rdbtnDefault.Text = WADR3Text.WADText("H09", "Default Value")

            txtTopDescription.Text = WADR3Text.WADText("H19", "Select a value from the Value Help list, enter a manual one, or select the default value.")
            txtTopName.Text = WADR3Text.WADText("915", "Valuehelp Selector")

            Dim lText As String = String.Empty

            Dim lKeyTextSet As WADKeyValueSet = Nothing
            ' getting data
            If Me.UsePredefinedResultSet Then
                lKeyTextSet = Me.PredefinedResultSet

            Else
                ' Not predefined: an empty set named after the parameter is handed to the F4
                ' provider, which returns the set to show. The node's current value becomes the
                ' preselection candidate.
                lKeyTextSet = New WADKeyValueSet(Me.Node.ParamName)

                ' always check for the F4 service to be called for dependent ctis
                lKeyTextSet = WADF4HelpProvider.ConstructF4SetServerNew(Me.Node, Me.Node.MDParam, lKeyTextSet)

                lText = Me.Node.Value

            End If
            Log.Trace.Assert(lKeyTextSet IsNot Nothing, "No information provided")

            Me.Text = WADR3Text.WADText("915", "Valuehelp Selector")

            Me.pNull = False
            Me.pMandatory = False
            ' A lone placeholder entry is recorded in pNull or pMandatory and removed, leaving an
            ' empty set. For example, {"%NV%"} ends with Count 0, so the unavailable control is
            ' shown. In larger sets, one occurrence of each placeholder is removed.
            If lKeyTextSet.Count = 1 Then
                If lKeyTextSet.GetFirstEntry.getKey.Equals("%NV%") Then
                    Me.pNull = True
                    lKeyTextSet.RemoveAt(0)
                ElseIf lKeyTextSet.GetFirstEntry.getKey.Equals("%NM%") Then
                    Me.pMandatory = True
                    lKeyTextSet.RemoveAt(0)
                End If
            Else
                Dim iIndex As Integer
                iIndex = lKeyTextSet.getValueKeyIndex("%NV%")
                If iIndex <> -1 Then
                    lKeyTextSet.RemoveAt(iIndex)
                End If

                iIndex = lKeyTextSet.getValueKeyIndex("%NM%")
                If iIndex <> -1 Then
                    lKeyTextSet.RemoveAt(iIndex)
                End If
            End If
            ' An empty current value counts as "%NV%", so the Default radio is preselected. In
            ' predefined mode lText is never filled, so Default is always the starting choice
            ' there.
            If lText.Equals(String.Empty) Then
                lText = "%NV%"
            End If

            If lKeyTextSet.Count > 0 Then

                ' set value help content
                Me.ctlResUnavail.Visible = False
                Me.ctlValueHelp.Visible = True
                Me.ctlValueHelp.Dock = DockStyle.Fill

                Me.ctlValueHelp.SetData(lKeyTextSet)

                '(checks necessary if it is the default value empty and the valuehelp exists
                If Not lText Is Nothing AndAlso Not lText.Equals(String.Empty) Then
                    ' is symbolic name
                    If lText.Equals("%NM%") OrElse lText.Equals("%NV%") Then
                        Me.rdbtnDefault.Select()
                        Me.rdbtnDefault.Select()
                    Else
                        ' The current value is looked up among the keys. A match selects that row
                        ' under Listed Value; otherwise the value goes into the text box under
                        ' Manual Input. For example, a value "X" absent from the list appears as
                        ' custom text "X".
                        Dim lIndex As Integer = lKeyTextSet.getValueKeyIndex(lText)
                        If lIndex > -1 Then
                            Me.rdbtnValuehelp.Select()

                            Try
                                ' A failure to select the row is only logged, and the dialog still
                                ' opens with the radio set.
                                Me.ctlValueHelp.SelectedIndex = lIndex
                            Catch ex As Exception
                                Log.Debug.Exception(ex, Nothing)
                            End Try


                        Else
                            Me.txtCustomValue.Text = lText
                            Me.rdbtnCustom.Select()

                            Me.txtCustomValue.Focus()
                        End If
                    End If
                Else
                    Me.rdbtnValuehelp.Select()

                    Me.ctlValueHelp.Focus()

                End If

                ' Enter and Esc are routed to the visible control's own OK and Cancel buttons,
                ' whose Close event drives AssignValueAndPostProcess.
                Me.AcceptButton = Me.ctlValueHelp.btnOK
                Me.CancelButton = Me.ctlValueHelp.btnCancel

            Else ' if no value contained - no action at all
                ' no dropdown list, so show only custom/default
                Me.ctlValueHelp.Visible = False
                ' With no list, the Listed Value radio is disabled, so only Manual Input or
                ' Default can be chosen.
                Me.rdbtnValuehelp.Enabled = False

                Me.ctlResUnavail.Visible = True
                Me.ctlResUnavail.Dock = DockStyle.Fill
                ' The unavailable control gets the node and the (empty) value set.
                Me.ctlResUnavail.SetResult(Me.Node, lKeyTextSet)

                ' value handling
                ' current value default - select as output default
                '(checks necessary if it is the default value empty and no valuehelp)
                If Not lText Is Nothing AndAlso Not lText.Equals(String.Empty) Then
                    If lText.Equals("%NM%") OrElse lText.Equals("%NV%") Then
                        Me.rdbtnDefault.Select()
                        Me.rdbtnDefault.Focus()
                    Else
                        Me.txtCustomValue.Text = lText
                        Me.rdbtnCustom.Select()
                        Me.txtCustomValue.Focus()
                    End If
                End If
                Me.AcceptButton = Me.ctlResUnavail.btnOK
                Me.CancelButton = Me.ctlResUnavail.btnCancel
            End If

        Catch ex As Exception
            ' Any exception while loading is logged and swallowed, so the dialog can still appear
            ' with whatever was set before the failure.
            Log.Trace.Exception(ex, Nothing)

        End Try
    End Sub


#End Region ' load data into form and display

End Class
