''' <summary>
''' Base for wizard-step user controls: a host assigns the page through WorksetPage, calls Init with
''' a configuration node, and later asks ValidateInput. Subclasses report text to the host by
''' raising SetMessage through the RaiseSetMessage overloads.
''' </summary>
Public Class WADCWControlBase
	Inherits ui.Forms.UserControl


	Public Event SetMessage(ByVal iSender As WADCWControlBase, ByVal iArgs As CWControlEventArgs)

	''' <summary>
	''' Messages raised without a state are marked normal by the event-args constructor.
	''' </summary>
	Protected Sub RaiseSetMessage(ByVal iStr As String)
		RaiseEvent SetMessage(Me, New CWControlEventArgs(iStr))
	End Sub

	Protected Sub RaiseSetMessage(ByVal iState As common.BExSB.BExSBMsg.EnumBEXSBState, ByVal iStr As String)
		RaiseEvent SetMessage(Me, New CWControlEventArgs(iStr, iState))
	End Sub

	Protected Friend mWorksetPage As pageobjects.WebTemplate = Nothing
	Protected oName As String

	Protected Friend Property WorksetPage() As pageobjects.WebTemplate
		Get
			Return mWorksetPage
		End Get
		Set(ByVal Value As pageobjects.WebTemplate)
			mWorksetPage = Value
			' The field is stored before the hook runs, so overrides can read WorksetPage.
			SetWorksetPage(Value)
		End Set

	End Property
	Protected Overridable Sub SetWorksetPage(ByVal Value As pageobjects.WebTemplate)

	End Sub

	ReadOnly Property DialogName() As String
		Get
			Return oName
		End Get
	End Property
	Public Overridable Function Init(ByVal iData As pageobjects.WebTemplate, ByVal iNode As Xml.XmlNode) As Integer

	End Function


	Public Overridable Function ValidateInput() As Boolean
		' Default accepts all input; subclasses override to block the step.
		Return True
	End Function

End Class


Public Class CWControlEventArgs
	Public text As String
	Public State As common.BExSB.BExSBMsg.EnumBEXSBState

	''' <summary>
	''' State defaults to normal.
	''' </summary>
	Sub New(ByVal iStr As String)
		text = iStr
		State = common.BExSB.BExSBMsg.EnumBEXSBState.normal
	End Sub
	Sub New(ByVal iStr As String, ByVal iState As common.BExSB.BExSBMsg.EnumBEXSBState)
		text = iStr
		State = iState
	End Sub
End Class
