''' <summary>
''' Wizard step that builds its input controls from a configuration node and fills them from the
''' page's XML. Init stores the page, creates the pane's controls, reads the optional validation
''' stylesheet name and loads values. ValidateInput then checks the pane and runs that stylesheet
''' over a copy of the page XML. An error blocks the step and highlights its field. A warning only
''' shows its text.
''' </summary>
Public Class WADctlValuesConfigurable

	Inherits WADCWControl
	Private mInitialized As Boolean = False

	Public Sub New()
		MyBase.New()
		' This call is required by the Windows Form Designer.
		InitializeComponent()
		' Add any initialization after the InitializeComponent() call.
		mInitialized = True
	End Sub

	''' <summary>
	''' Validation stylesheet name read by Init from the node's VALIDATION attribute.
	''' </summary>
	Dim mValidationXSLFN As String = Nothing

	Private ReadOnly Property mXML() As XML.XmlDocument
		Get
			' Fails if WorksetPage is Nothing, so callers test that first.
			Return WorksetPage.XML
		End Get
	End Property

	''' <summary>
	''' Returns 1 once controls are built and filled, 0 when the pane is missing, and the default 0
	''' when the node is Nothing or has no children.
	''' </summary>
	Public Overloads Overrides Function Init(ByVal iData As pageobjects.WebTemplate, ByVal iNode As System.Xml.XmlNode) As Integer
		Dim lNum As Integer


		' Must come first because SetValues reads the page's XML.
		WorksetPage = iData

		If iNode Is Nothing = False AndAlso iNode.FirstChild Is Nothing = False Then
			lNum = 0
			' A missing or non-numeric number is logged and leaves STEPNUMBER as "0". For example,
			' number="3" gives "3".
			Try
				lNum = Integer.Parse(CType(iNode, XML.XmlElement).GetAttribute("number"))
			Catch ex As Exception
				common.appl.Log.Debug.Exception("Unknown Step?  : " & iNode.OuterXml, ex)
			End Try

			Dim lInit As New Hashtable
			lInit.Add("STEPNUMBER", lNum.ToString())
			Dim lPaneNode As XML.XmlElement = CType(iNode.SelectSingleNode("./tw:pane", wadconst.BINamespaceManager.xmlnsmgr), XML.XmlElement)
			If lPaneNode Is Nothing Then
				common.appl.Log.Trace.Fail("Pane is Nothing", "")
				Return 0
			End If
			ctlConfigurablePane.CreateControls(lPaneNode, lInit, Nothing)
			ctlConfigurablePane.Width = Width
			ctlConfigurablePane.Height = Height
			' Adding the right anchor lets the pane widen with the control.
			ctlConfigurablePane.Anchor = ctlConfigurablePane.Anchor Or AnchorStyles.Right

			mValidationXSLFN = Nothing
			If iNode.FirstChild Is Nothing Then
				common.appl.Log.Debug.Exception("$ INODE is empty : " & iNode.OuterXml, New Exception("BAD CONFIG"))
			End If
			mValidationXSLFN = CType(iNode, XML.XmlElement).GetAttribute("VALIDATION")

			' Runs after CreateControls so there are controls to fill.
			SetValues()

			Return 1
		End If
	End Function

	Private Sub SetValues()
		If WorksetPage Is Nothing = False Then
			' An initialpattern anywhere in the document takes precedence over pattern; if neither
			' exists the controls stay empty.
			Dim lInitPattern As XML.XmlNode = mXML.SelectSingleNode("//bi:initialpattern", wadconst.BINamespaceManager.xmlnsmgr)
			If lInitPattern Is Nothing = False Then
				ctlConfigurablePane.InitData(CType(lInitPattern, xml.XmlElement), wadconst.BINamespaceManager.xmlnsmgr, False)
			Else
				Dim lpattern As XML.XmlNode = mXML.SelectSingleNode("//bi:pattern", wadconst.BINamespaceManager.xmlnsmgr)

				If lpattern Is Nothing = False Then
					ctlConfigurablePane.InitData(CType(lpattern, xml.XmlElement), wadconst.BINamespaceManager.xmlnsmgr, False)
				End If
			End If

		End If
	End Sub

	Public Overrides Function ValidateInput() As Boolean
		ctlConfigurablePane.ValidateInput()
		' An empty field name is passed here; a named field is passed later when validation finds
		' an error.
		common.BExControls.BExBCHighLight.HighLightChildren(Me, "", True)
		If WorksetPage Is Nothing OrElse mXML Is Nothing Then
			Return True
		Else
			Return ValidateInputXML(mXML)
		End If
	End Function

	Private Function ValidateInputXML(ByVal iXMLDoc As XML.XmlDocument) As Boolean
		' Runs only when Init read a non-empty VALIDATION attribute; otherwise input is accepted.
		If (mValidationXSLFN = String.Empty) = False Then
			Dim lDoc As New common.BExXMLServices.BExXMLDoc
			' The transform works on a copy, so the page's own XML is not changed.
			lDoc.LoadXml(iXMLDoc.OuterXml)
			Dim lInDoc As New common.BExXMLServices.BExXMLDoc
			lInDoc.Load(common.BExFileServices.ResolveBWURNSafe(mValidationXSLFN))
			Dim lpramlist As New Xml.Xsl.XsltArgumentList
			lDoc.TransformInplace(lInDoc, lpramlist)
			' An error is checked before any warning, so an error always rejects the input.
			Dim lErrNode As XML.XmlElement = lDoc.SelectSingleNode("//bi:SAPBIError", wadconst.BINamespaceManager.xmlnsmgr)
			If lErrNode Is Nothing = False Then
				Dim lInputFieldName As String = lErrNode.GetAttribute("inputfieldname")
				common.BExControls.BExBCHighLight.HighLightChildren(Me, lInputFieldName, True)
				RaiseSetMessage(lErrNode.GetAttribute("text"))
				Return False
			End If
			lErrNode = lDoc.SelectSingleNode("//bi:SAPBIWarning", wadconst.BINamespaceManager.xmlnsmgr)
			' A warning reports its text but still accepts the input.
			If lErrNode Is Nothing = False Then
				Dim lInputFieldName As String = lErrNode.GetAttribute("inputfieldname")
				RaiseSetMessage(lErrNode.GetAttribute("text"))
				Return True
			End If

		End If
		Return True
	End Function
End Class
