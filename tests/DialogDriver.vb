<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the modal dialog that a job opens: a timer on the UI thread waits for the dialog of
''' the given type and hands it to the test's action. A dialog left open after a while is closed,
''' so that a test fails instead of hanging.
''' </summary>
Friend Module DialogDriver

    Public Sub WhenShown(Of T As Form)(ByVal iAct As Action(Of T))
        Dim tTimer As New Timer With {.Interval = 200}
        Dim tStart As Date = Now
        AddHandler tTimer.Tick,
            Sub()
                For Each tForm As Form In Application.OpenForms
                    If TypeOf tForm Is T AndAlso tForm.Visible Then
                        tTimer.Stop()
                        iAct(CType(tForm, T))
                        Return
                    End If
                Next
                If (Now - tStart).TotalSeconds > 20 Then
                    tTimer.Stop()
                    For Each tForm As Form In New ArrayList(Application.OpenForms)
                        tForm.Close()
                    Next
                End If
            End Sub
        tTimer.Start()
    End Sub

    Public Function Find(Of C As Control)(ByVal iParent As Control, ByVal iName As String) As C
        Return CType(iParent.Controls.Find(iName, True)(0), C)
    End Function

    Public Function LoadDoc(ByVal iXml As String) As XmlDocument
        Dim tDoc As New XmlDocument
        tDoc.LoadXml(iXml)
        Return tDoc
    End Function

End Module
