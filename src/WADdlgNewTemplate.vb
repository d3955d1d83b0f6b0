' Shows a modal dialog where the user picks a pattern or web template, or asks for a blank one,
' and hands the resulting WebTemplate back to the caller of Run. Run reuses one shared form
' instance and can skip the dialog entirely when application settings name a legal pattern to use
' directly. While the dialog is open, the blank button, the OK button and the selection control's
' events all store the chosen template in mMyTemplate. Run reads mMyTemplate back only when the
' dialog ends with an OK result. On load, InitSelectLayout configures the selection control, and
' communication function groups are prepared at lowest thread priority.
Option Strict Off
Option Explicit On

Imports System.ComponentModel

Imports syf = Syncfusion.Windows.Forms

Imports com.sap.bi.et.common.BExSB

Imports com.sap.bi.et.WADComm.COMMRESETTINGS
Imports com.sap.bi.et.wad
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.WADConst
Imports com.sap.bi.et.wad.WADConst.Commmeth
Imports com.sap.bi.et.wad.wadconst.PubSettings
Imports com.sap.bi.et.wad.WADConst.WADDialogStarter
Imports com.sap.bi.et.wad.WADConst.Resources
Imports com.sap.bi.et.wad.wadconst.WADR3Text
Imports com.sap.bi.et.wad.wadpropertiesctl.WADIntelliSense

Imports bc2 = com.sap.bi.et.BExControls2

Imports com.sap.bi.et.wad.ui
Imports com.sap.bi.et.wad.ui.Forms

Public Class WADdlgNewTemplate

    ''' <summary>
    ''' Created on the first Run and kept afterwards, so every later call shows the same form and
    ''' its controls keep their state between showings.
    ''' </summary>
    Private Shared sInstance As WADdlgNewTemplate

    Private mMyTemplate As WebTemplate


    Private mOnLastPage As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Returns Nothing whenever the dialog ends with any result other than OK.
    ''' </summary>
    Public Shared Function Run(ByVal iParentForm As System.Windows.Forms.Form) As WebTemplate
        If sInstance Is Nothing Then
            sInstance = New WADdlgNewTemplate()
        End If

        ' The shortcut needs both the skip setting and a pattern name that passes the legality
        ' check. When taken, the instance created above is never shown, so its Load handler does
        ' not run.
        If (PubSettings.AppSettings.NewTemplateSkipNewDialog AndAlso (WADWizTemplateShared.IsLegalPatternTMPLName(PubSettings.AppSettings.NewTemplateTypeName))) Then
            ' skip the dialog and initialized directly with pattern
            Return WebTemplateFactory.DefInstance.CreateNewPatternTMPLTemplate(PubSettings.AppSettings.NewTemplateTypeName, _
                                                                               WADWizTemplateShared.GetPatternVersion(PubSettings.AppSettings.NewTemplateTypeName), "", "")
        End If

        ' A dialog closed through Hide in GoNext or through Close still returns its DialogResult
        ' here, so both routes reach this check.
        If WADDialogStarter.ShowDialog(sInstance, iParentForm, Nothing, Nothing) = System.Windows.Forms.DialogResult.OK Then
            Return sInstance.MyTemplate
        End If
        Return Nothing
    End Function

#Region "Properties"

    Private Property MyTemplate() As WebTemplate
        Get
            Return mMyTemplate
        End Get
        Set(ByVal value As WebTemplate)
            mMyTemplate = value
        End Set
    End Property

#End Region

#Region "Events"

    Public Sub btnBlankTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBlankTemplate.Click
        'Treat a new template as a blank template. Therefore, pass true to Go Next.
        GoNext(True)
    End Sub

    ''' <summary>
    ''' With iBlank True, the template is always a new empty one. Otherwise it is the control's
    ''' current selection. If that yields Nothing, no result is set and the dialog stays open.
    ''' </summary>
    Private Sub GoNext(ByVal iBlank As Boolean)
        If iBlank Then
            mMyTemplate = WebTemplateFactory.DefInstance.CreateNewTemplate(False, "", "")
        Else
            mMyTemplate = ctlSelectLayout.GetWorksetPage
        End If

        If (mMyTemplate IsNot Nothing) Then

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            ' Hiding rather than closing leaves the shared instance intact for the next Run.
            Me.Hide()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Clears the stored template so no earlier selection remains attached to a cancelled
        ' session.
        mMyTemplate = Nothing
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Uses the property setter, which writes the same field as GoNext.
        MyTemplate = ctlSelectLayout.GetWorksetPage
        If MyTemplate Is Nothing Then
            ' With nothing selected, OK is disabled and the dialog stays open. It becomes enabled
            ' again only when SelectedEntry reports a selection.
            btnOK.Enabled = False
            Exit Sub
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Hides every control hosted in the wizard's pnlHost panel, so that exactly one can be made
    ''' visible afterwards.
    ''' </summary>
    Private Sub Hideall(ByVal ictlTemplateWizard As WADctlEditViewTemplateWizard)
        For Each lUserControl As com.sap.bi.et.wad.ui.Forms.UserControl In ictlTemplateWizard.pnlHost.Controls
            lUserControl.Visible = False
        Next
    End Sub

    Public Sub getNextForm(ByVal iParentForm As WADctlEditViewTemplateWizard, ByVal iNextForm As System.Windows.Forms.UserControl)
        Hideall(iParentForm)
        iNextForm.Visible = True
    End Sub

    ''' <summary>
    ''' Acts only when iData is Nothing: it drops the stored template, shows OK and writes a prompt
    ''' to the status bar. A non-null iData leaves everything unchanged.
    ''' </summary>
    Friend Sub SetCurrentForm(ByVal iParentForm As WADctlEditViewTemplateWizard, ByVal iData As WebTemplate)
        If iData Is Nothing Then
            mMyTemplate = Nothing
            btnOK.Visible = True

            BExSBMgr.SetStatusBar(New CWControlEventArgs("Please double click template type to create new or choose source file ").State, WADText("521", "Please double click template type to create new or choose source file "))
        End If
    End Sub

    Private Sub frmNewTemplate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        WADWizTemplateShared.Init()

        ' Captions are set on each load, so they are refreshed every time the shared instance is
        ' shown.
        btnCancel.Text = cCANCEL
        btnBlankTemplate.Text = WADText("N03", "Blank Template")
        btnOK.Text = cOK
        chkSkipFuture.Text = WADText("N02", "Skip this form in the future")
        Me.Text = WADText("N05", "New Web Template")

        ' init the tab pages with patterns
        InitSelectLayout(ctlSelectLayout)

        ' prepare preloading
        Communication.CommunicationFactory.Prepare(New Communication.CommunicationFactory.EnumFuncGroup() {Communication.CommunicationFactory.EnumFuncGroup.Intface, Communication.CommunicationFactory.EnumFuncGroup.Metadata}, System.Threading.ThreadPriority.Lowest)
    End Sub

    ''' <summary>
    ''' Shared and Friend so other dialogs can configure a WADctlSelectNewTemplate the same way. It
    ''' returns whatever the control's Init returns.
    ''' </summary>
    Friend Shared Function InitSelectLayout(ByVal iCtlSelectLayout As WADctlSelectNewTemplate) As Integer

        iCtlSelectLayout.pctObjectLogo.Visible = False

        iCtlSelectLayout.FirstColHeader = WADText("X05", "Pattern or Web Template")
        iCtlSelectLayout.SecondColHeader = WADText("085", "Technical Name")
        iCtlSelectLayout.ThirdColHeader = WADText("073", "Description")

        ' Overwritten later in this function, so the control ends up with SmallIcon as its
        ' DefaultView.
        iCtlSelectLayout.DefaultView = View.LargeIcon
        iCtlSelectLayout.lsvLayouts.View = View.SmallIcon
        iCtlSelectLayout.tpgList.Text = WADText("X09", "List of Patterns and Web Templates")
        iCtlSelectLayout.tpgTree.Text = WADText("X10", "All Patterns and Web Templates")
        iCtlSelectLayout.RegKey = "WAD_TMPL"
        iCtlSelectLayout.LoadLeafImages = False

        iCtlSelectLayout.txtObjectInfo.Text = WADText("X06", "Please select a Pattern or Web Template...")
        Dim lLongText As String = String.Empty
        ' The two localized sentences are joined with two spaces into one long description.
        lLongText = WADText("X07", "Select one of your favourites Patterns or Web Templates or one from all available Patterns or Web Templates.") + "  " + _
                    WADText("X08", "Use the checkboxes in the tree to select the Patterns or Web Templates you want to have displayed in your favourite list.")

        iCtlSelectLayout.txtObjectLongText.Text = lLongText

        ' default texts which can be used from another dialog
        iCtlSelectLayout.FirstColHeader = WADText("X05", "Pattern or Web Template")
        iCtlSelectLayout.SecondColHeader = WADText("085", "Technical Name")
        iCtlSelectLayout.ThirdColHeader = WADText("073", "Description")

        iCtlSelectLayout.DefaultView = View.SmallIcon

        ' Init receives the document element of DialogConfigNewXDoc as its configuration.
        Return iCtlSelectLayout.Init(Nothing, DialogConfigNewXDoc.DocumentElement)

    End Function

    ''' <summary>
    ''' Raised when the control reports a created or selected entry, and closes the dialog at once.
    ''' Unlike btnOK, it does not check for Nothing, so Run returns whatever GetWorksetPage yields,
    ''' which can be Nothing.
    ''' </summary>
    Private Sub Handle_WebTemplate_Selected() Handles ctlSelectLayout.CreatedOrSelectedEntry
        MyTemplate = ctlSelectLayout.GetWorksetPage
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ctlTemplateWizard_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
    End Sub

    Private Sub SelectLayout_SelectedEntry(ByVal iSelected As Boolean) Handles ctlSelectLayout.SelectedEntry
        ' Keeps OK enabled only while the control reports a selection.
        btnOK.Enabled = iSelected
    End Sub

    Private Sub frmNewTemplate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Every key reaching the form's KeyDown is passed on; the control's F2KeyDown decides what
        ' to do with it.
        ctlSelectLayout.F2KeyDown(e)
    End Sub

#End Region
End Class
