Namespace Global.com.sap.bi.et.common.BExSB

    ''' <summary>A status-bar message: its state (which picks the icon), its text, and the class and number of a server message.</summary>
    Public Class BExSBMsg

        Public Enum EnumBEXSBState
            normal
            Success
            Information
            [Error]
            Warning
            WarningState
        End Enum

        ''' <summary>NoFocus: showing the message leaves the focus where it is.</summary>
        Public Enum EnumBEXSBFocusBehaviour
            NoFocus
        End Enum

        ''' <summary>The icons of the states in the shared image list start here, in the order of EnumBEXSBState.</summary>
        Private Const cFirstIconIndex As Integer = 560

        Public ReadOnly State As EnumBEXSBState
        Private ReadOnly mText As String
        Private ReadOnly mClass As String
        Private ReadOnly mNo As String

        Public Sub New(ByVal iState As EnumBEXSBState, ByVal iText As String, Optional ByVal iClass As String = "", Optional ByVal iNo As String = "")
            State = iState
            mText = iText
            mClass = iClass
            mNo = iNo
        End Sub

        Public ReadOnly Property MsgDisplayText() As String
            Get
                Return mText
            End Get
        End Property

        Public ReadOnly Property MsgClass() As String
            Get
                Return mClass
            End Get
        End Property

        Public ReadOnly Property MsgNo() As String
            Get
                Return mNo
            End Get
        End Property

        Public ReadOnly Property MsgIconIndex() As Integer
            Get
                Return cFirstIconIndex + CInt(State)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' The status bar of the designer's main window (BExWindowController.MainForm): a status strip
    ''' at its bottom showing the last message, and the wait cursor while work is busy.
    ''' </summary>
    Public Class BExSBMgr

        Private Shared sBusy As Integer

        Public Shared Sub SetStatusBar(ByVal iState As BExSBMsg.EnumBEXSBState, ByVal iText As String)
            SetSBMessage(New BExSBMsg(iState, iText))
        End Sub

        Public Shared Sub SetStatusBarWAD(ByVal iState As BExSBMsg.EnumBEXSBState, ByVal iText As String, ByVal iFocus As BExSBMsg.EnumBEXSBFocusBehaviour)
            SetStatusBar(iState, iText)
        End Sub

        Public Shared Sub SetSBMessage(ByVal iMsg As BExSBMsg)
            appl.Log.Push("Status: " & iMsg.State.ToString & " " & iMsg.MsgDisplayText)
            Dim tForm As Form = BExWindowController.MainForm
            If tForm Is Nothing Then Return
            Dim tStrip As StatusStrip = TryCast(tForm.Controls("BExSB"), StatusStrip)
            If tStrip Is Nothing Then
                tStrip = New StatusStrip With {.Name = "BExSB"}
                tStrip.Items.Add(New ToolStripStatusLabel)
                tForm.Controls.Add(tStrip)
            End If
            tStrip.Items(0).Text = iMsg.MsgDisplayText
            tStrip.Items(0).Image = BExSharedImageList.Image(iMsg.MsgIconIndex)
        End Sub

        ''' <summary>Busy phases nest; the wait cursor shows until the outermost one stops.</summary>
        Public Shared Sub StartBusy(ByVal iAppPrefix As String)
            sBusy += 1
            Cursor.Current = Cursors.WaitCursor
        End Sub

        Public Shared Sub StopBusy(ByVal iAppPrefix As String)
            sBusy = Math.Max(sBusy - 1, 0)
            If sBusy = 0 Then Cursor.Current = Cursors.Default
        End Sub

    End Class

End Namespace
