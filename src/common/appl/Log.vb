Namespace Global.com.sap.bi.et.common.appl

    ''' <summary>
    ''' The designer's log: breadcrumbs (Push) and the Debug / Trace channels. Every entry goes to the
    ''' trace listeners of the process; a failed assertion is written, never shown as a dialog.
    ''' </summary>
    Public Class Log

        ''' <summary>
        ''' Breadcrumbs, such as the status bar's messages, go out on channel PUSH with no detail.
        ''' </summary>
        Public Shared Sub Push(ByVal iText As String)
            Write("PUSH", iText, Nothing)
        End Sub

        Private Shared Sub Write(ByVal iChannel As String, ByVal iText As String, ByVal iDetail As String)
            ' One line per entry: the time of day as hours, minutes, seconds and milliseconds,
            ' then the channel and the text.
            Dim tLine As String = Now.ToString("HH:mm:ss.fff") & " " & iChannel & ": " & iText
            ' A detail that is Nothing or empty adds nothing; any other detail is appended in
            ' parentheses.
            If iDetail IsNot Nothing AndAlso iDetail.Length > 0 Then tLine &= " (" & iDetail & ")"
            System.Diagnostics.Trace.WriteLine(tLine)
        End Sub

        Public Class Debug
            Public Shared Sub Assert(ByVal iCondition As Boolean, Optional ByVal iMessage As String = Nothing, Optional ByVal iDetail As String = Nothing)
                ' Only a false condition writes; a missing message leaves the text after the
                ' channel empty.
                If Not iCondition Then Write("DEBUG ASSERT", iMessage, iDetail)
            End Sub

            Public Shared Sub Fail(ByVal iMessage As String, Optional ByVal iDetail As String = Nothing)
                Write("DEBUG FAIL", iMessage, iDetail)
            End Sub

            Public Shared Sub Exception(ByVal iMessage As String, Optional ByVal iException As System.Exception = Nothing)
                ' The exception's ToString, with its message and stack, becomes the detail;
                ' without an exception there is no detail.
                Write("DEBUG EXCEPTION", iMessage, If(iException Is Nothing, Nothing, iException.ToString))
            End Sub

            ''' <summary>
            ''' The exception's message becomes the text and its ToString the detail.
            ''' </summary>
            Public Shared Sub Exception(ByVal iException As System.Exception, Optional ByVal iContext As Object = Nothing)
                Write("DEBUG EXCEPTION", iException.Message, iException.ToString)
            End Sub
        End Class

        Public Class Trace
            Public Shared Sub Assert(ByVal iCondition As Boolean, ByVal iMessage As String)
                ' Trace.Assert takes no detail, and its message is required.
                If Not iCondition Then Write("TRACE ASSERT", iMessage, Nothing)
            End Sub

            Public Shared Sub Fail(ByVal iMessage As String, Optional ByVal iDetail As String = Nothing)
                Write("TRACE FAIL", iMessage, iDetail)
            End Sub

            Public Shared Sub Exception(ByVal iException As System.Exception, Optional ByVal iContext As Object = Nothing)
                Write("TRACE EXCEPTION", iException.Message, iException.ToString)
            End Sub
        End Class

    End Class

End Namespace
