Imports System.Threading
Imports com.sap.bi.et.common.appl

Namespace Global.com.sap.bi.et.common.bicommon

    ''' <summary>
    ''' The designer's handlers of exceptions that nothing caught: one on the window thread logs the
    ''' exception and tells the user, one for the process logs it.
    ''' </summary>
    Public Class Handlers

        ''' <summary>Plugs the handlers in (once, however often it is called).</summary>
        Public Shared Sub RegisterUnhandledExceptionsHandlers()
            UnRegisterUnhandledExceptionsHandlers()
            AddHandler Application.ThreadException, AddressOf OnThreadException
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnUnhandledException
        End Sub

        Public Shared Sub UnRegisterUnhandledExceptionsHandlers()
            RemoveHandler Application.ThreadException, AddressOf OnThreadException
            RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnUnhandledException
        End Sub

        Private Shared Sub OnThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
            Log.Trace.Exception(e.Exception)
            wad.Message.MsgBox(e.Exception.Message, MsgBoxStyle.Critical)
        End Sub

        Private Shared Sub OnUnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
            Log.Trace.Exception(CType(e.ExceptionObject, Exception))
        End Sub

    End Class

End Namespace
