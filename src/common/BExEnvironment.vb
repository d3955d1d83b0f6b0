Namespace Global.com.sap.bi.et.common

    ''' <summary>What the designer was started with.</summary>
    Public Class BExEnvironment

        ''' <summary>The command line of the process: arguments such as "-cfg path".</summary>
        Public Class Commandline

            Public Shared Function HasArg(ByVal iArg As String) As Boolean
                Return Array.IndexOf(Environment.GetCommandLineArgs(), iArg) >= 0
            End Function

            ''' <summary>The argument that follows iArg, or the default when there is none.</summary>
            Public Shared Function ArgValue(ByVal iArg As String, ByVal iDefault As String) As String
                Dim tArgs As String() = Environment.GetCommandLineArgs()
                Dim tIndex As Integer = Array.IndexOf(tArgs, iArg)
                If tIndex < 0 OrElse tIndex + 1 >= tArgs.Length Then Return iDefault
                Return tArgs(tIndex + 1)
            End Function

        End Class

    End Class

    ''' <summary>The designer's connection to the server (held by the host; the wizards only keep a reference).</summary>
    Public Class BExSAPConnection
    End Class

End Namespace
