Namespace Global.com.sap.bi.et.common

    ''' <summary>Knows the designer's main window, the owner of dialogs that are opened without one.</summary>
    Public Class BExWindowController
        Public Shared Property MainForm() As Form
    End Class

End Namespace
