' Provides controls for choosing a new web template. WADctlSelectFavouriteLayouts wraps a nested
' layout selector limited to favourites, passes on its messages and raises LayoutChosen once the
' nested control yields a template. WADctlSelectNewTemplate turns the selected type name into a
' template that is blank, copied from an existing one, or built from a pattern.
Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.BExControls.BExBCTwoColumnDD
Imports com.sap.bi.et.common.appl
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.WADBackend

Friend Class WADctlSelectCommand
	Inherits WADctlSelectObject

End Class

Public Class WADctlSelectFavouriteLayouts

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	''' <summary>
	''' Must run before the nested selector is used: it limits the selector to favourites and then
	''' returns whatever the shared InitSelectLayout returns.
	''' </summary>
	Public Function Initialize() As Integer
		Me.ctlSelectLayout.SetFavouritesOnly()
		Return WADdlgNewTemplate.InitSelectLayout(Me.ctlSelectLayout)
	End Function

	''' <summary>
	''' LayoutChosen is raised only when the nested control returns a template; a Nothing result
	''' raises no event.
	''' </summary>
	Private Sub ctlSelectLayout_CreatedOrSelectedEntry() Handles ctlSelectLayout.CreatedOrSelectedEntry
		'I get the event from the nested control
		Dim l As pageobjects.WebTemplate = Me.ctlSelectLayout.GetWorksetPage()
		If Not l Is Nothing Then
			RaiseEvent LayoutChosen(Me, l)
		End If
	End Sub

	Public Event LayoutChosen(ByVal iSender As Object, ByVal iTemplate As com.sap.bi.et.wad.pageobjects.WebTemplate)

	Public Event SetMessage(ByVal iSender As Object, ByVal iArgs As CWControlEventArgs)
	''' <summary>
	''' Re-raises the nested control's message with this control as the sender.
	''' </summary>
	Private Sub ctlSelectLayout_SetMessage(ByVal iSender As WADCWControlBase, ByVal iArgs As CWControlEventArgs) Handles ctlSelectLayout.SetMessage
		RaiseEvent SetMessage(Me, iArgs)
	End Sub

End Class

Friend Class WADctlSelectNewTemplate
	Inherits WADctlSelectObject


	''' <summary>
	''' BI_BLANK is handled before any metadata lookup. Any other type name must be known in the
	''' metadata, or a warning is traced and Nothing is returned. After that, the item class decides
	''' between copying and loading the named template or creating a pattern template with its
	''' version.
	''' </summary>
	Public Function GetWorksetPage() As com.sap.bi.et.wad.pageobjects.WebTemplate
		If SelectedTypeName = "BI_BLANK" Then
			Me.WorksetPage = WebTemplateFactory.DefInstance.CreateNewTemplate(False, "", "")
			Return Me.WorksetPage
		End If
		Dim itemEntry As WADcMetadata.MItemEntry = WADcMetadata.getNonMItem(SelectedTypeName)
		If itemEntry Is Nothing Then
			BExTrace.WriteLineADMIN("Warning", "Typename " & SelectedTypeName & " not known in Metadata")
			Return Nothing
		End If
		Select Case itemEntry.ItemClass
			Case "NTA" '  WebApplication
				Me.WorksetPage = WADBackendTemplateServices.CreateTemplateAsCopy(itemEntry.ItemAlias, itemEntry.Caption)
				WADBackendTemplateServices.LoadTemplateBW(itemEntry.ItemAlias, " ", WebTemplateFactory.DefInstance, "", False, True)
			Case "IPA", "PAT"
				Me.WorksetPage = WebTemplateFactory.DefInstance.CreateNewPatternTMPLTemplate(SelectedTypeName, WADWizTemplateShared.GetPatternVersion(SelectedTypeName), "", "")
			' An unknown item class only logs a failure and falls through, so the method returns
			' whatever WorksetPage already held.
			Case Else
				Log.Trace.Fail("Else", "")
		End Select
		Return Me.WorksetPage
	End Function

End Class
