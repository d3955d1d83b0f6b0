Imports System.Reflection
Imports Microsoft.Win32
Imports com.sap.bi.et.common
Imports com.sap.bi.et.wad.WADBackend

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: DialogGuard>

''' <summary>
''' Answers the modal dialogs that a job opens: a timer on the UI thread waits for the dialog of
''' the given type and hands it to the test's action. A wait belongs to the test that registered it.
''' An action that fails closes its dialog, and its failure fails the test even where the job
''' catches what its dialog throws.
''' </summary>
Friend Module DialogDriver

    Friend sTest As Integer
    Friend sFailure As Exception

    Public Sub WhenShown(Of T As Form)(ByVal iAct As Action(Of T))
        Dim tTimer As New Timer With {.Interval = 200}
        Dim tTest As Integer = sTest
        AddHandler tTimer.Tick,
            Sub()
                If tTest <> sTest Then
                    tTimer.Stop()
                    Return
                End If
                For Each tForm As Form In Application.OpenForms
                    If TypeOf tForm Is T AndAlso tForm.Visible Then
                        tTimer.Stop()
                        Try
                            iAct(CType(tForm, T))
                        Catch ex As Exception
                            If sFailure Is Nothing Then sFailure = ex
                            tForm.Close()
                        End Try
                        Return
                    End If
                Next
            End Sub
        tTimer.Start()
    End Sub

    Public Function Find(Of C As Control)(ByVal iParent As Control, ByVal iName As String) As C
        Return CType(iParent.Controls.Find(iName, True)(0), C)
    End Function

    Public Sub Click(ByVal iParent As Control, ByVal iButton As String)
        Find(Of Button)(iParent, iButton).PerformClick()
    End Sub

    Public Function LoadDoc(ByVal iXml As String) As XmlDocument
        Dim tDoc As New XmlDocument
        tDoc.LoadXml(iXml)
        Return tDoc
    End Function

    ''' <summary>Points the backend stand-in at the folder (the shipped repository by default) and logs on; Nothing: not connected.</summary>
    Public Sub Connect(Optional ByVal iFolder As String = "repository")
        Environment.SetEnvironmentVariable("WAD_REPOSITORY", If(iFolder Is Nothing, Nothing, BExFileServices.ResolveFilename(iFolder)))
        WADOSDialogues.InitRfcConnection(True)
    End Sub

    ''' <summary>Connects the backend stand-in to a new copy of the shipped repository, for a test that writes into it; the test deletes the copy.</summary>
    Public Function ConnectToCopy() As String
        Dim tCopy As String = IO.Path.Combine(IO.Path.GetTempPath(), "repository-" & Guid.NewGuid.ToString("N"))
        BExFileServices.SynchronizeDirectoriesFN(BExFileServices.ResolveFilename("repository"), tCopy, True, True, Nothing)
        Connect(tCopy)
        Return tCopy
    End Function

    ''' <summary>Answers the repository's open or save dialog: the object named (iTyped: typed as a new name) and OK, Nothing: Cancel; oListed gets the objects it listed.</summary>
    Public Sub AnswerOpen(ByVal iName As String, Optional ByVal oListed As List(Of String) = Nothing, Optional ByVal iTyped As Boolean = False)
        WhenShown(Of RepositoryDialog)(
            Sub(f)
                If iTyped Then Find(Of TextBox)(f, "txtTechName").Text = iName
                For Each tItem As ListViewItem In Find(Of ListView)(f, "lsvObjects").Items
                    If oListed IsNot Nothing Then oListed.Add(tItem.Text)
                    tItem.Selected = tItem.Text = iName
                Next
                Click(f, If(iName Is Nothing, "btnCancel", "btnOK"))
            End Sub)
    End Sub

End Module

''' <summary>
''' Around each test: a dialog still open after a minute is closed, so that a test fails instead of
''' hanging; the waits it registered end with it, the failure of one of their actions fails it.
''' </summary>
Friend Class DialogGuardAttribute
    Inherits Xunit.Sdk.BeforeAfterTestAttribute

    Private Shared sWatch As Timer

    Public Overrides Sub Before(ByVal iTest As MethodInfo)
        Dim tWatch As New Timer With {.Interval = 60000}
        AddHandler tWatch.Tick,
            Sub()
                tWatch.Stop()
                For Each tForm As Form In New ArrayList(Application.OpenForms)
                    tForm.Close()
                Next
            End Sub
        tWatch.Start()
        sWatch = tWatch
    End Sub

    Public Overrides Sub After(ByVal iTest As MethodInfo)
        sWatch.Dispose()
        sTest += 1
        Dim tFailure As Exception = sFailure
        sFailure = Nothing
        If tFailure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(tFailure).Throw()
    End Sub

End Class

''' <summary>
''' The user's settings (HKCU\Software\WebTemplateDesigner) put aside for a test that changes them:
''' it starts without any, and Dispose puts the user's back as they were.
''' </summary>
Friend Class UserSettings
    Implements IDisposable

    Private Const cKey As String = "Software\WebTemplateDesigner"
    Private ReadOnly mSaved As New List(Of Tuple(Of String, String, Object, RegistryValueKind))

    Public Sub New()
        Save(cKey)
        Registry.CurrentUser.DeleteSubKeyTree(cKey, False)
    End Sub

    Private Sub Save(ByVal iPath As String)
        Using tKey As RegistryKey = Registry.CurrentUser.OpenSubKey(iPath)
            If tKey Is Nothing Then Return
            mSaved.Add(Tuple.Create(iPath, CStr(Nothing), CObj(Nothing), RegistryValueKind.Unknown))
            For Each tName As String In tKey.GetValueNames
                mSaved.Add(Tuple.Create(iPath, tName, tKey.GetValue(tName), tKey.GetValueKind(tName)))
            Next
            For Each tSub As String In tKey.GetSubKeyNames
                Save(iPath & "\" & tSub)
            Next
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.CurrentUser.DeleteSubKeyTree(cKey, False)
        For Each tValue In mSaved
            Using tKey As RegistryKey = Registry.CurrentUser.CreateSubKey(tValue.Item1)
                If tValue.Item2 IsNot Nothing Then tKey.SetValue(tValue.Item2, tValue.Item3, tValue.Item4)
            End Using
        Next
    End Sub

End Class
