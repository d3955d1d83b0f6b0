' Stand-in for the backend server's logon language, text pool and MIME repository
' (com.sap.bi.et.Communication): the logon language is the language of the repository's settings.xml,
' the text pool is TEXTPOOL\BEXTEXTS.xml (<text key="..." langu="EN">text</text>), and the MIME
' repository is the MIME folder, a MIME path "/a/b/y.gif" being the file MIME\a\b\y.gif.
Imports System.IO
Imports System.Xml

Namespace Global.com.sap.bi.et.Communication

    Partial Public Class CommunicationFactory

        ''' <summary>The ISO code of the language logged on in (settings.xml: language="EN"); "" while not connected.</summary>
        Friend Shared Function LogonLanguage() As String
            Dim tSettings As XmlDocument = LoadObject("", "settings")
            Return If(tSettings Is Nothing, "", tSettings.DocumentElement.GetAttribute("language"))
        End Function

        ''' <summary>Stores the object's document in the repository, replacing the one there.</summary>
        Friend Shared Sub SaveObject(ByVal iType As String, ByVal iTechName As String, ByVal iDoc As XmlDocument)
            Directory.CreateDirectory(Path.Combine(Repository, iType))
            iDoc.Save(Path.Combine(Repository, iType, iTechName & ".xml"))
        End Sub

        ''' <summary>The entries of a MIME folder, sorted: its folders (named with a trailing "/"), then its files.</summary>
        Friend Shared Function MimeEntries(ByVal iMimePath As String) As String()
            Dim tDir As String = MimeFile(iMimePath)
            If tDir Is Nothing OrElse Not Directory.Exists(tDir) Then Return New String() {}
            Dim tFolders As String() = Directory.GetDirectories(tDir).Select(Function(d) Path.GetFileName(d) & "/").ToArray
            Dim tFiles As String() = Directory.GetFiles(tDir).Select(AddressOf Path.GetFileName).ToArray
            Array.Sort(tFolders)
            Array.Sort(tFiles)
            Return tFolders.Concat(tFiles).ToArray
        End Function

        Friend Shared Function MimeContent(ByVal iMimePath As String) As Byte()
            Return File.ReadAllBytes(MimeFile(iMimePath))
        End Function

        Private Shared Function MimeFile(ByVal iMimePath As String) As String
            If Not Connected Then Return Nothing
            Return Path.Combine(Repository, "MIME", iMimePath.Trim("/"c).Replace("/"c, Path.DirectorySeparatorChar))
        End Function

    End Class

End Namespace
