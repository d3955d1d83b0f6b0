' Shows status messages in a list view, one row per message with its number, class, icon and text.
' Messages arrive either as a list through SetMessages or as an XML result string that is first
' turned into such a list. The list is kept in mList so that the Load handler can fill the view
' when the control is first shown. A shared constructor subscribes to the message service's change
' event, and the instance registered in CurrentMessageDisplay is refilled whenever the current
' messages change. The selection is kept as an index, which SelectedValue maps back to an entry of
' mList.
Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.appl
Imports com.sap.bi.et.common.BExControls
Imports com.sap.bi.et.common.BExControls.BExBCTwoColumnDD
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.WADServices


Public Class WADctlMessageDisplay

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

#Region " member decl "
	Private m_Initialized As Boolean = False
#End Region

	Private mList As System.Collections.IList

#Region " event handlers "

	''' <summary>
	''' Fills the view from the list stored by an earlier SetMessages call, so messages set before
	''' the control loads are still shown; both column headers get localized texts with English
	''' defaults.
	''' </summary>
	Private Sub WADctlMessageDisplay_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		lsvMsg.LargeImageList = BExSharedImageList.SmallImageList
		lsvMsg.SmallImageList = BExSharedImageList.SmallImageList

		lcoMsg.Text = WADR3Text.WADText("740", "No.") 'Message number
		lcoText.Text = WADR3Text.WADText("741", "Message text") 'Message text

		' fill list
		FillListView(mList)
		m_Initialized = True
		Me.ResumeLayout(True)
	End Sub

	''' <summary>
	''' Rebuilds all rows from scratch, and the For Each casts each element to BExSBMsg. A null list
	''' hides the control and a non-empty list shows it; an empty list leaves visibility unchanged,
	''' because Visible is only set inside the loop.
	''' </summary>
	Private Sub FillListView(ByVal il As System.Collections.IList)
		lsvMsg.Items.Clear()
		If il Is Nothing Then
			Me.Visible = False
			Exit Sub
		End If
		For Each msg As BExSB.BExSBMsg In il
			lsvMsg.Items.Add(New MyMsgListViewItem(msg))
			Me.Visible = True
		Next
	End Sub

	''' <summary>
	''' Storing the list first lets the Load handler show it again if the control is loaded after
	''' this call.
	''' </summary>
	Friend Sub SetMessages(ByVal iList As System.Collections.IList)
		mList = iList
		FillListView(iList)
	End Sub
	''' <summary>
	''' Parses ResultMessages once only to check that it is valid XML; if parsing throws, the
	''' displayed messages stay as they were. The parsed document is then dropped, and a fresh one
	''' is filled by WADsMessages.AddMessages, turned into a list and passed to the list overload.
	''' </summary>
	Friend Sub SetMessages(ByVal iResDTV As WADKeyValueSet)
		Dim msg As BExXMLServices.BExXMLDoc = New BExXMLServices.BExXMLDoc
		Try
			msg.LoadXml(iResDTV.ResultMessages)
		Catch ex As System.Exception
			Exit Sub
		End Try
		msg = New BExXMLServices.BExXMLDoc
		WADsMessages.AddMessages(msg, iResDTV.ResultMessages, Nothing)
		SetMessages(WADsMessages.AsIList(msg))
	End Sub


	''' <summary>
	''' Looks up the row of dtvStyles at the recorded index, reads that row's NR value and returns
	''' the mList entry at that position, so NR must be a valid index into mList.
	''' </summary>
	Friend ReadOnly Property SelectedValue() As IBExCBItemKeyText
		Get
			' if index= -1, the user clicked outside of the data area, thus not selecting any row
			If mSelectedObjectIndex < 0 Then
				Return Nothing
			End If
			Dim drv As DataRowView = Me.dtvStyles.Item(mSelectedObjectIndex)
			Dim row As KeyValue.DTSKeyValueRow = CType(drv.Row, KeyValue.DTSKeyValueRow)
			Return CType(Me.mList.Item(row.NR), IBExCBItemKeyText)
		End Get
	End Property

	Private ReadOnly Property SelectedObjectIndex() As Integer
		Get
			Return Me.mSelectedObjectIndex
		End Get
	End Property

	Private Sub dtgStyles_Navigate(ByVal sender As System.Object, ByVal ne As System.Windows.Forms.NavigateEventArgs)
		Me.mSelectedObjectIndex = CurrentRowIndex()
	End Sub
	Private mSelectedObjectIndex As Integer = 0
	Private Sub dtgStyles_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
		Me.mSelectedObjectIndex = CurrentRowIndex()
	End Sub


	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		RaiseEvent Close(True)
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		RaiseEvent Close(False)
	End Sub

#End Region

	Friend Event Close(ByVal iResult As Boolean)
	''' <summary>
	''' Returns the index of the first selected row in the list view, or -1 when nothing is
	''' selected.
	''' </summary>
	Private Function CurrentRowIndex() As Integer
		If Me.lsvMsg.SelectedIndices Is Nothing Then
			Return -1
		Else
			If Me.lsvMsg.SelectedIndices.Count > 0 Then
				Return Me.lsvMsg.SelectedIndices(0)
			End If
		End If
		Return -1
	End Function
	Private Sub dtgStyles_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Me.mSelectedObjectIndex = CurrentRowIndex()
	End Sub

#Region " Access"


	Public Shared Property CurrentMessageDisplay() As WADctlMessageDisplay
		Get
			Return smCurrentMessageDisplay
		End Get
		Set(ByVal Value As WADctlMessageDisplay)
			smCurrentMessageDisplay = Value
		End Set
	End Property
	Private Shared smCurrentMessageDisplay As WADctlMessageDisplay

#End Region
#Region "static ctor, event handler"
	''' <summary>
	''' Runs once for the type, so a single subscription serves all instances, and only the display
	''' registered in CurrentMessageDisplay is refreshed; while it is Nothing, changes are ignored.
	''' </summary>
	Shared Sub New()
		AddHandler WADsMessages.CurrentMessagesChanged, AddressOf OnStandardMessagesChanged
	End Sub
	Private Shared Sub OnStandardMessagesChanged()
		If Not smCurrentMessageDisplay Is Nothing Then SetCurrentMessages(WADsMessages.CurrentMessagesAsIList)
	End Sub
	Private Shared Sub SetCurrentMessages(ByVal iMsgList As System.Collections.IList)
		If Not smCurrentMessageDisplay Is Nothing Then smCurrentMessageDisplay.SetMessages(iMsgList)
	End Sub
#End Region

	''' <summary>
	''' The text column takes the width that the number column leaves free, but never less than 20:
	''' a 300-wide list with an 80-wide number column gives 220, and a 90-wide list gives 20.
	''' </summary>
	Private Sub lvwMsg_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvMsg.Resize
		Me.lcoText.Width = System.Math.Max(Me.lsvMsg.Width - Me.lcoMsg.Width, 20)
	End Sub

#Region "My class "
	Friend Class MyMsgListViewItem
		Inherits System.Windows.Forms.ListViewItem

		''' <summary>
		''' The text is the number followed by the class in parentheses, so number 123 and class AB
		''' give "123 (AB)". The icon index points into the shared small image list set in Load, and
		''' the sub item fills the message text column.
		''' </summary>
		Friend Sub New(ByVal imsg As BExSB.BExSBMsg)
			MyBase.New()
			Me.Text = imsg.MsgNo & " (" & imsg.MsgClass & ")"
			Me.ImageIndex = imsg.MsgIconIndex
			Me.SubItems.Add(New System.Windows.Forms.ListViewItem.ListViewSubItem(Me, imsg.MsgDisplayText))
		End Sub
	End Class
#End Region
End Class
