Imports System.IO

Namespace Global.com.sap.bi.et.common

    ''' <summary>
    ''' File services of the designer. Relative names are resolved against the folder the designer's
    ''' assemblies and data lie in; URNs ("prefix://rest") through the BExURNs table of prefixes.
    ''' Backslashes in names are taken as folder separators on every platform.
    ''' </summary>
    Public Class BExFileServices

        Public Shared BExURNs As New Hashtable

        Public Shared Function GetEntryAssemblyDirectory() As String
            Return Path.GetDirectoryName(GetType(BExFileServices).Assembly.Location) & Path.DirectorySeparatorChar
        End Function

        Public Shared Function ResolveFilename(ByVal iFileName As String) As String
            Dim tName As String = iFileName.Replace("\"c, Path.DirectorySeparatorChar)
            If Path.IsPathRooted(tName) Then Return tName
            Return Path.Combine(GetEntryAssemblyDirectory(), tName)
        End Function

    End Class

End Namespace
