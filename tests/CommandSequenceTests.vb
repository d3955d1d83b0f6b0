Imports com.sap.bi.et.wad.wiz
Imports Result = com.sap.bi.et.wad.wiz.WADdlgCommandSequence.EnumCommandEditResult

''' <summary>The sequence of commands of a parameter.</summary>
Public Class CommandSequenceTests

    ''' <summary>
    ''' Drives the command-sequence dialog through its list and checks what Run writes back into the
    ''' ACTION parameter that Param wraps around the given command elements in a bisp document. Each
    ''' test registers its WhenShown answer before calling Run, because Run shows the dialog modally
    ''' and only the timer's action can press its buttons.
    ''' </summary>
    Private Shared Function Param(ByVal iCommands As String) As XmlElement
        Return CType(LoadDoc("<bi:bisp xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""><bi:param name=""ACTION"">" & iCommands & "</bi:param></bi:bisp>").DocumentElement.FirstChild, XmlElement)
    End Function

    Private Shared Sub SelectCommand(ByVal iDialog As Form, ByVal iIndex As Integer)
        Find(Of ListView)(iDialog, "lsvCommands").Items(iIndex).Selected = True
    End Sub

    <Fact>
    Public Sub CommandsReorderedAndDeletedInTheListAreWrittenBackOnOK()
        Dim tParam As XmlElement = Param("<bi:command type=""OPEN_URL"" /><bi:command type=""SET_ITEM_VISIBILITY"" /><bi:command type=""FILTER_DATA_PROVIDER"" />")
        Dim tDetails As String = Nothing
        WhenShown(Of WADdlgCommandSequence)(
            Sub(f)
                ' The expected final order is FILTER_DATA_PROVIDER,SET_ITEM_VISIBILITY. That only
                ' holds if this move leaves OPEN_URL first, so that deleting index 0 afterwards
                ' removes OPEN_URL.
                SelectCommand(f, 2)
                Click(f, "btnMvDown")
                ' The details box is read while the moved command is still selected, so it shows
                ' that command as an element named by its type.
                tDetails = Find(Of TextBox)(f, "txtCmdDetails").Text
                SelectCommand(f, 0)
                Click(f, "btnDelete")
                Click(f, "btnOK")
            End Sub)
        Assert.Equal(Result.Finished, WADdlgCommandSequence.Run(tParam, Nothing, Nothing))
        Assert.Equal("<bi:FILTER_DATA_PROVIDER xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" />", tDetails)
        Assert.Equal("FILTER_DATA_PROVIDER,SET_ITEM_VISIBILITY", String.Join(",", tParam.ChildNodes.Cast(Of XmlElement).Select(Function(c) c.GetAttribute("type"))))
    End Sub

    <Fact>
    Public Sub AParameterLeftWithoutCommandsGetsItsNoValueMarker()
        Dim tParam As XmlElement = Param("<bi:command type=""OPEN_URL"" />")
        ' With a single command, the answer goes to the command wizard rather than the sequence
        ' list. Its Delete empties the parameter, and Run reports Deleted.
        WhenShown(Of WADdlgBICommandWizard)(Sub(f) Click(f, "btnDelete"))
        Assert.Equal(Result.Deleted, WADdlgCommandSequence.Run(tParam, Nothing, Nothing))
        Assert.False(tParam.HasChildNodes)
        ' An ACTION parameter left with no commands is expected to carry the %NV% marker as its
        ' value.
        Assert.Equal("%NV%", tParam.GetAttribute("value"))
    End Sub

End Class
