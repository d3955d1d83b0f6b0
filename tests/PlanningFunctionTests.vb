Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.BExSB
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.WADServices
Imports com.sap.bi.et.wad.wiz

''' <summary>The parameters of the planning function chosen for the execute-planning-function command.</summary>
Public Class PlanningFunctionTests

    ''' <summary>
    ''' XPath of the PLANNING_FUNCTION parameter under the command. Instance turns it into the
    ''' parameter instance that F4 and the value help work on.
    ''' </summary>
    Private Const FunctionParam As String = "//bi:command/bi:param[@name='PLANNING_FUNCTION']"

    ''' <summary>
    ''' Renders each current message as its state followed by its display text. The Cast requires
    ''' every entry to be a BExSBMsg.
    ''' </summary>
    Private Shared Function Messages() As String()
        Return WADsMessages.CurrentMessagesAsIList.Cast(Of BExSBMsg).Select(Function(m) m.State.ToString & " " & m.MsgDisplayText).ToArray
    End Function

    <Fact>
    Public Sub ThePickedFunctionsParametersAreWrittenUnderTheCommandAndItsMessageShown()
        ' A PARAMETER_LIST with TARGET_VERSION = FORECAST is placed after the empty function
        ' parameter. The expected result keeps that value and adds the function's SOURCE_VERSION
        ' before it.
        Dim tTemplate As WebTemplate = NewTemplate(Template.Replace("<bi:param name=""PLANNING_FUNCTION"" value="""" />",
            "<bi:param name=""PLANNING_FUNCTION"" value="""" /><bi:param name=""PARAMETER_LIST"" type=""LIST""><bi:param name=""PARAMETER"" type=""COMPOSITE""><bi:param name=""NAME"" value=""TARGET_VERSION"" /><bi:param name=""VALUE"" value=""FORECAST"" /></bi:param></bi:param>"))
        ' A fresh message display, so item 0 of its list is this test's message.
        WADctlMessageDisplay.CurrentMessageDisplay = New WADctlMessageDisplay
        ' Queued before F4 so that the open dialog F4 raises picks PF_COPY_ACTUAL.
        AnswerOpen("PF_COPY_ACTUAL")
        F4Param(Instance(tTemplate, FunctionParam))
        Dim tCommand As XmlElement = tTemplate.XML.SelectSingleNode("//bi:command[@type='EXECUTE_PLANNING_FUNCTION']", BINamespaceManager.xmlnsmgr)
        ' InnerXml repeats the bi namespace declaration on every child, so it is removed before
        ' the comparison.
        Assert.Equal("<bi:param name=""PLANNING_FUNCTION"" value=""PF_COPY_ACTUAL"" text=""Copy Actual to Plan"" /><bi:param name=""PARAMETER_LIST"" type=""LIST"">" &
                     "<bi:param name=""PARAMETER"" type=""COMPOSITE""><bi:param name=""NAME"" value=""SOURCE_VERSION"" /><bi:param name=""VALUE"" value=""ACTUAL"" /></bi:param>" &
                     "<bi:param name=""PARAMETER"" type=""COMPOSITE""><bi:param name=""NAME"" value=""TARGET_VERSION"" /><bi:param name=""VALUE"" value=""FORECAST"" /></bi:param></bi:param>",
                     tCommand.InnerXml.Replace(" xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""", ""))
        Assert.Equal("Planning function PF_COPY_ACTUAL (Copy Actual to Plan): 2 parameters", WADctlMessageDisplay.CurrentMessageDisplay.lsvMsg.Items(0).SubItems(1).Text)
        Assert.Equal(New String() {"Success Planning function PF_COPY_ACTUAL (Copy Actual to Plan): 2 parameters"}, Messages())
    End Sub

    <Fact>
    Public Sub AnUnknownFunctionLeavesTheCommandAndShowsTheServersError()
        ' The command's function is preset to PF_NONE, which the server does not know.
        Dim tTemplate As WebTemplate = NewTemplate(Template.Replace("name=""PLANNING_FUNCTION"" value=""""", "name=""PLANNING_FUNCTION"" value=""PF_NONE"""))
        Dim tCommand As XmlElement = tTemplate.XML.SelectSingleNode("//bi:command[@type='EXECUTE_PLANNING_FUNCTION']", BINamespaceManager.xmlnsmgr)
        Dim tBefore As String = tCommand.OuterXml
        ' A throwaway main form takes the server's error in its status bar. It is disposed and the
        ' old one restored in Finally.
        Dim tMain As Form = BExWindowController.MainForm
        BExWindowController.MainForm = New Form
        Try
            WADPlanningFunctionValueHelps.Initialize(Instance(tTemplate, FunctionParam))
            Assert.Equal("Planning function PF_NONE does not exist", CType(BExWindowController.MainForm.Controls("BExSB"), StatusStrip).Items(0).Text)
        Finally
            BExWindowController.MainForm.Dispose()
            BExWindowController.MainForm = tMain
        End Try
        ' The command is compared as a whole, so the value help has changed neither the function
        ' nor its parameters.
        Assert.Equal(tBefore, tCommand.OuterXml)
        ' The error reaches only the status bar; the message list stays empty.
        Assert.Empty(Messages())
    End Sub

End Class
