Imports com.sap.bi.et.common
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.wiz

''' <summary>The pattern wizard on a new PT_SIMPLE_PAGE template, in a form that is the main window while it runs (it holds the status bar).</summary>
Public Class PatternWizardTests

    ''' <summary>
    ''' Builds a fresh PT_SIMPLE_PAGE pattern template and shows the wizard docked in its own form.
    ''' Wizard_Finished maps to OK and Wizard_Aborted to Abort, so ShowDialog's result tells which
    ''' of the two ended the wizard.
    ''' </summary>
    Private Function RunWizard(ByVal iAct As Action(Of WADctlEditViewTemplateWizard), ByRef oTemplate As WebTemplate) As DialogResult
        Dim tTemplate As WebTemplate = WebTemplateFactory.DefInstance.CreateNewPatternTMPLTemplate("PT_SIMPLE_PAGE", "1", "", "")
        Using tForm As New Form With {.ClientSize = New Drawing.Size(700, 640)}
            Dim tWizard As New WADctlEditViewTemplateWizard With {.Dock = DockStyle.Fill}
            tForm.Controls.Add(tWizard)
            AddHandler tWizard.Wizard_Finished, Sub() tForm.DialogResult = DialogResult.OK
            AddHandler tWizard.Wizard_Aborted, Sub() tForm.DialogResult = DialogResult.Abort
            ' The wizard writes to the status bar of BExWindowController.MainForm, so the test
            ' form takes that place. The Finally block puts back the previous main form even if
            ' ShowDialog throws.
            Dim tMain As Form = BExWindowController.MainForm
            BExWindowController.MainForm = tForm
            WhenShown(Of Form)(Sub(f)
                                   ' InitControl runs only once the form is shown, right before
                                   ' the test's action drives the wizard.
                                   tWizard.InitControl(tTemplate)
                                   iAct(tWizard)
                               End Sub)
            ' Assigned before ShowDialog; the wizard edits this same object, so the caller sees
            ' the expanded or untouched template afterwards.
            oTemplate = tTemplate
            Try
                Return tForm.ShowDialog()
            Finally
                BExWindowController.MainForm = tMain
            End Try
        End Using
    End Function

    ''' <summary>
    ''' The XPath may use the bi and h prefixes of the shared namespace manager. A missing node ends
    ''' in a NullReferenceException rather than in a failed assertion.
    ''' </summary>
    Private Shared Function Value(ByVal iTemplate As WebTemplate, ByVal iXPath As String) As String
        Return iTemplate.XML.SelectSingleNode(iXPath, BINamespaceManager.xmlnsmgr).Value
    End Function

    <Fact>
    Public Sub FinishExpandsThePatternWithTheInputOfBothSteps()
        Dim tTemplate As WebTemplate = Nothing
        Dim tResult As DialogResult = RunWizard(
            Sub(w)
                Find(Of TextBox)(w, "TITLE").Text = "Regional Sales"
                ' Item 1 of the QUERY box is OPEN_ORDERS, the value asserted in the data provider
                ' after Finish.
                Find(Of ComboBox)(w, "QUERY").SelectedIndex = 1
                Click(w, "btnNext")
                ' Unticking SHOW_TITLE on the second step leaves no h:h1 in the expanded page.
                Find(Of CheckBox)(w, "SHOW_TITLE").Checked = False
                Click(w, "btnFinish")
            End Sub, tTemplate)
        Assert.Equal(DialogResult.OK, tResult)
        ' Finishing gives template type 6, the same type ExpandTemplate yields in TemplateTests.
        Assert.Equal(6, tTemplate.TemplateType)
        Assert.Equal("Regional Sales", Value(tTemplate, "//h:title/text()"))
        Assert.Equal("OPEN_ORDERS", Value(tTemplate, "//bi:data_provider/bi:param/bi:param[@name='QUERY']/@value"))
        Assert.Null(tTemplate.XML.SelectSingleNode("//h:h1", BINamespaceManager.xmlnsmgr))
        Assert.Equal("text/html; charset=utf-8", Value(tTemplate, "//h:head/h:meta[@http-equiv='Content-Type']/@content"))
    End Sub

    ''' <summary>The step's validation stylesheet reports the empty mandatory field: Next stays on the step with its text in the status bar and the field highlighted; Cancel aborts.</summary>
    <Fact>
    Public Sub AnEmptyMandatoryFieldKeepsTheWizardOnItsStep()
        Dim tStep As Integer, tStatus As String = Nothing, tHighlighted As Boolean
        Dim tTemplate As WebTemplate = Nothing
        Dim tResult As DialogResult = RunWizard(
            Sub(w)
                ' Only the query is chosen, so TITLE stays empty when Next is pressed.
                Find(Of ComboBox)(w, "QUERY").SelectedIndex = 0
                Click(w, "btnNext")
                ' CurrentStep is read right after Next; it is still 1 because validation failed.
                tStep = w.CurrentStep
                tStatus = CType(BExWindowController.MainForm.Controls("BExSB"), StatusStrip).Items(0).Text
                ' The highlight is detected as a background colour that differs from that of the
                ' untouched QUERY box.
                tHighlighted = Find(Of TextBox)(w, "TITLE").BackColor <> Find(Of ComboBox)(w, "QUERY").BackColor
                Click(w, "btnCancel")
            End Sub, tTemplate)
        Assert.Equal(1, tStep)
        Assert.Equal("The field TITLE is mandatory: enter a value.", tStatus)
        Assert.True(tHighlighted)
        Assert.Equal(DialogResult.Abort, tResult)
        ' Aborting the wizard leaves the template as an unexpanded initial pattern.
        Assert.True(tTemplate.isInitialPattern)
    End Sub

End Class
