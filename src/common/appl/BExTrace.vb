Namespace Global.com.sap.bi.et.common.appl

    ''' <summary>The application trace: a prefix naming the application and its trace switch.</summary>
    Public Class BExTrace
        Public Shared APPPrefix As String = ""
        ''' <summary>
        ''' Starts at level Off, so ExceptionString writes nothing until OpenTrace sets a higher
        ''' level.
        ''' </summary>
        Public Shared TrcApp As New TraceSwitch("BExTrace", "Application trace", "Off")

        Public Shared Sub OpenTrace(ByVal iPrefix As String, ByVal iLevel As TraceLevel, ByVal iOption As String)
            APPPrefix = iPrefix
            TrcApp.Level = iLevel
        End Sub

        Public Shared Sub Write(ByVal iText As String)
            ' Unlike the other writers, this one adds neither the prefix nor a line end.
            System.Diagnostics.Trace.Write(iText)
        End Sub

        Public Shared Sub WriteLineADMIN(ByVal iCategory As String, ByVal iText As String)
            ' Written whatever the switch level; only ExceptionString checks it.
            System.Diagnostics.Trace.WriteLine(APPPrefix & " " & iCategory & " " & iText)
        End Sub

        Public Shared Sub ExceptionString(ByVal iText As String, ByVal iException As Exception, ByVal iLevel As TraceLevel)
            ' Written only when the switch level is at least iLevel: at level Warning, an Error
            ' call is written and an Info call is not.
            If TrcApp.Level >= iLevel Then System.Diagnostics.Trace.WriteLine(APPPrefix & " " & iText & " " & iException.ToString)
        End Sub
    End Class

End Namespace
