Namespace Global.com.sap.bi.et.common.F4Service

    ''' <summary>A value help on a single value: gets the old value and the owner form, gives the new value.</summary>
    Public Delegate Function F4DialogReturnValueDelegate(ByVal iOldValue As String, ByVal iDlg As Form) As String

    ''' <summary>A value help on several values at once (an array whose shape the service defines).</summary>
    Public Delegate Function F4DialogReturnValuesDelegate(ByVal iOldValues As Object(), ByVal iDlg As Form) As Object()

    ''' <summary>An F4 service for one value, as the service provider hands it out.</summary>
    Public Class F4DialogReturnValueService
        Private ReadOnly mService As F4DialogReturnValueDelegate

        Public Sub New(ByVal iService As F4DialogReturnValueDelegate)
            mService = iService
        End Sub

        ''' <summary>Runs the value help on the old value, owned by iDlg; returns what the service returns.</summary>
        Public Function RunF4(ByVal iOldValue As String, ByVal iDlg As Form) As String
            Return mService(iOldValue, iDlg)
        End Function
    End Class

    ''' <summary>An F4 service for several values, as the service provider hands it out.</summary>
    Public Class F4DialogReturnValuesService
        Private ReadOnly mService As F4DialogReturnValuesDelegate

        Public Sub New(ByVal iService As F4DialogReturnValuesDelegate)
            mService = iService
        End Sub

        Public Function RunF4(ByVal iOldValues As Object(), ByVal iDlg As Form) As Object()
            Return mService(iOldValues, iDlg)
        End Function
    End Class

    ''' <summary>The F4 service provider of the application: the host registers it at start-up, controls obtain their services from it.</summary>
    Public Class F4DefaultServiceProvider
        Public Shared Property DefInstance() As IF_F4StandardInterfaces.IF_F4ServiceProviderFactory
    End Class

End Namespace

Namespace Global.com.sap.bi.et.common.F4Service.IF_F4StandardInterfaces

    Public Interface IF_F4ServiceProviderFactory
        ''' <summary>The F4 service for the request (a key, an element, ...), or Nothing when there is none.</summary>
        Function ObtainF4Service(ByVal iArgs As Object, Optional ByVal iType As Type = Nothing) As Object
    End Interface

End Namespace
