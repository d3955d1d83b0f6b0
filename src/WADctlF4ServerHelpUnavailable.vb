Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.WADServices

Public Class WADctlF4ServerHelpUnavailable
    Inherits com.sap.bi.et.wad.ui.Forms.UserControl

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "Handlers"

    Private Sub btnDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDetails.Click

        ' The designer height is 235, so the first click grows the panel to 400 and the next one
        ' sets 250; the clicks then alternate between the two.
        If Me.Height < 400 Then
            Me.Height = 400
        Else
            Me.Height = 250
        End If
    End Sub

    Private Sub dlgF4ServerHelpUnavailable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.lblVHNotAvailable.Text = WADR3Text.WADText("898", "Valuehelp is not available for this object.")
    End Sub

    Friend Sub SetResult(ByVal iNode As WADcParameterInstance, ByVal iResDTV As WADKeyValueSet)
        ' The server's messages say why it has no values.
        Me.lMessages.SetMessages(iResDTV)
    End Sub

#End Region

#Region "Buttons"

    ''' <summary>
    ''' True means OK, False means Cancel.
    ''' </summary>
    Friend Event Close(ByVal iResult As Boolean)

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' ctlDropdown is never created in InitializeComponent, so it may be Nothing and the commit
        ' is then skipped.
        If Not ctlDropdown Is Nothing Then Me.ctlDropdown.CommitValue()
        RaiseEvent Close(True)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        RaiseEvent Close(False)
    End Sub

#End Region

End Class
