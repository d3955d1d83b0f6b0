Imports System.IO

Namespace Global.com.sap.bi.et.common

    ''' <summary>
    ''' File services of the designer. Relative names are resolved against the folder the designer's
    ''' assemblies and data lie in; URNs ("prefix://rest") through the BExURNs table of prefixes.
    ''' Backslashes in names are taken as folder separators on every platform.
    ''' </summary>
    Public Class BExFileServices

        ''' <summary>URN prefix (such as "bwtwizrootdir://") to the folder it stands for.</summary>
        Public Shared BExURNs As New Hashtable

        ''' <summary>The folder the library was loaded from (not that of a shadow copy).</summary>
        Public Shared Function GetEntryAssemblyDirectory() As String
            Return Path.GetDirectoryName(New Uri(GetType(BExFileServices).Assembly.CodeBase).LocalPath) & Path.DirectorySeparatorChar
        End Function

        Public Shared Function ResolveFilename(ByVal iFileName As String) As String
            Dim tName As String = iFileName.Replace("\"c, Path.DirectorySeparatorChar)
            If Path.IsPathRooted(tName) Then Return tName
            Return Path.Combine(GetEntryAssemblyDirectory(), tName)
        End Function

        ''' <summary>
        ''' The file a URN names: a prefix of BExURNs (any letter case) is replaced by its folder. A name
        ''' that is no URN is resolved as a file name; a URN of an unknown prefix throws.
        ''' </summary>
        Public Shared Function ResolveBWURN(ByVal iURN As String) As String
            For Each tPrefix As String In BExURNs.Keys
                If iURN.StartsWith(tPrefix, StringComparison.OrdinalIgnoreCase) Then Return ResolveFilename(CStr(BExURNs(tPrefix)) & iURN.Substring(tPrefix.Length))
            Next
            If iURN.Contains("://") Then Throw New ArgumentException("No folder is known for the URN " & iURN)
            Return ResolveFilename(iURN)
        End Function

        ''' <summary>As ResolveBWURN, but a URN of an unknown prefix comes back as it is, for a loader that reads it itself.</summary>
        Public Shared Function ResolveBWURNSafe(ByVal iURN As String) As String
            Try
                Return ResolveBWURN(iURN)
            Catch ex As ArgumentException
                Return iURN
            End Try
        End Function

        ''' <summary>The user's folder for temporary files, ending in a separator.</summary>
        Public Shared Function GetTempPathFN() As String
            Return Path.GetTempPath()
        End Function

        ''' <summary>The name of a new, empty temporary file.</summary>
        Public Shared Function GetTempFileNameFN() As String
            Return Path.GetTempFileName()
        End Function

        ''' <summary>
        ''' Brings the target folder up to date with the source folder: copies each file (matching
        ''' iPattern, all when Nothing; with iSubDirs those of the subfolders too) that the target lacks
        ''' or holds in an older version; iCopyAll copies every file.
        ''' </summary>
        Public Shared Sub SynchronizeDirectoriesFN(ByVal iSourceDir As String, ByVal iTargetDir As String, ByVal iSubDirs As Boolean, ByVal iCopyAll As Boolean, ByVal iPattern As String)
            Dim tSource As String = ResolveFilename(iSourceDir).TrimEnd(Path.DirectorySeparatorChar)
            For Each tFile As String In Directory.GetFiles(tSource, If(iPattern, "*"), If(iSubDirs, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
                Dim tCopy As String = Path.Combine(ResolveFilename(iTargetDir), tFile.Substring(tSource.Length + 1))
                Directory.CreateDirectory(Path.GetDirectoryName(tCopy))
                If iCopyAll OrElse Not File.Exists(tCopy) OrElse File.GetLastWriteTimeUtc(tCopy) < File.GetLastWriteTimeUtc(tFile) Then File.Copy(tFile, tCopy, True)
            Next
        End Sub

        ''' <summary>Writes the text to the file (UTF-8), replacing what it held.</summary>
        Public Shared Sub StringToFileFN(ByVal iFileName As String, ByVal iContent As String)
            File.WriteAllText(ResolveFilename(iFileName), iContent)
        End Sub

        ''' <summary>
        ''' Runs a program with its arguments; with iWait it waits for it to end, at most iTimeoutMs
        ''' milliseconds. A program that is not there is logged and nothing runs.
        ''' </summary>
        Public Shared Sub ExecuteBatchFN(ByVal iCommand As String, ByVal iArguments As String, ByVal iWait As Boolean, ByVal iTimeoutMs As Integer)
            Try
                Using tProcess As Process = Process.Start(New ProcessStartInfo(iCommand, iArguments) With {.UseShellExecute = False})
                    If iWait Then tProcess.WaitForExit(iTimeoutMs)
                End Using
            Catch ex As ComponentModel.Win32Exception
                appl.Log.Debug.Exception("$ cannot run " & iCommand, ex)
            End Try
        End Sub

    End Class

End Namespace
