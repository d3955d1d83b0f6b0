Imports Microsoft.Win32

Namespace Global.com.sap.bi.et.common

    ''' <summary>
    ''' The designer's settings in the user's registry, under HKEY_CURRENT_USER\Software\WebTemplateDesigner:
    ''' a section is a key below it ("WAD", "WAD\WAD_TMPL"), its values are strings.
    ''' </summary>
    Public Class BExRegistryServices

        Private Const cRoot As String = "Software\WebTemplateDesigner\"

        Public Shared Function RegistryGet(ByVal iSection As String, ByVal iValueName As String, ByVal iDefault As String) As String
            Using tKey As RegistryKey = Registry.CurrentUser.OpenSubKey(cRoot & iSection)
                If tKey Is Nothing Then Return iDefault
                Return CStr(tKey.GetValue(iValueName, iDefault))
            End Using
        End Function

        ''' <summary>"1", "X" and "true" (any case) are True; another stored value False.</summary>
        Public Shared Function RegistryGetBool(ByVal iSection As String, ByVal iValueName As String, ByVal iDefault As Boolean) As Boolean
            Dim tValue As String = RegistryGet(iSection, iValueName, Nothing)
            If tValue Is Nothing Then Return iDefault
            Return tValue = "1" OrElse tValue.ToUpperInvariant = "X" OrElse tValue.ToUpperInvariant = "TRUE"
        End Function

        Public Shared Sub RegistrySet(ByVal iSection As String, ByVal iValueName As String, ByVal iValue As String)
            Using tKey As RegistryKey = Registry.CurrentUser.CreateSubKey(cRoot & iSection)
                tKey.SetValue(iValueName, iValue)
            End Using
        End Sub

    End Class

End Namespace
