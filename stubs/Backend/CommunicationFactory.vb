' Stand-in for the designer's connection to the backend server (com.sap.bi.et.Communication): the
' "server" is a local repository folder, one subfolder per object type (TEMPLATE, QUERY, VIEW, ...),
' one XML file per object named by its technical name, and settings.xml with the server's settings.
' The environment variable WAD_REPOSITORY names the folder; the logon (InitRfcConnection) reads it.
Imports System.IO
Imports System.Xml

Namespace Global.com.sap.bi.et.Communication

    Public Class CommunicationFactory

        Public Enum EnumFuncGroup
            Intface
            Metadata
        End Enum

        ''' <summary>The repository folder of the connection; Nothing while not connected.</summary>
        Friend Shared Repository As String

        Public Shared ReadOnly Property Connected() As Boolean
            Get
                Return Repository IsNot Nothing
            End Get
        End Property

        ''' <summary>Makes the function groups ready: a local folder has nothing to load, so this logs on when not connected.</summary>
        Public Shared Sub Prepare(ByVal iGroups As EnumFuncGroup(), ByVal iPriority As Threading.ThreadPriority)
            If Not Connected Then Logon()
        End Sub

        ''' <summary>Connects to the folder that WAD_REPOSITORY names; unset or empty, not connected.</summary>
        Friend Shared Sub Logon()
            Repository = Environment.GetEnvironmentVariable("WAD_REPOSITORY")
            If Repository = "" Then Repository = Nothing
        End Sub

        ''' <summary>The file of the object of that type and technical name; Nothing when not connected or not there.</summary>
        Friend Shared Function ObjectFile(ByVal iType As String, ByVal iTechName As String) As String
            If Not Connected Then Return Nothing
            Dim tFile As String = Path.Combine(Repository, iType, iTechName & ".xml")
            Return If(File.Exists(tFile), tFile, Nothing)
        End Function

        ''' <summary>The object's document, or Nothing (see ObjectFile).</summary>
        Friend Shared Function LoadObject(ByVal iType As String, ByVal iTechName As String) As XmlDocument
            If ObjectFile(iType, iTechName) Is Nothing Then Return Nothing
            Dim tDoc As New XmlDocument
            tDoc.Load(ObjectFile(iType, iTechName))
            Return tDoc
        End Function

        ''' <summary>The technical names of the repository's objects of that type, sorted.</summary>
        Friend Shared Function ObjectNames(ByVal iType As String) As String()
            If Not Connected OrElse Not Directory.Exists(Path.Combine(Repository, iType)) Then Return New String() {}
            Dim tNames As String() = Directory.GetFiles(Path.Combine(Repository, iType), "*.xml").Select(AddressOf Path.GetFileNameWithoutExtension).ToArray
            Array.Sort(tNames)
            Return tNames
        End Function

        ''' <summary>A program's text from REPORTTEXT\&lt;program&gt;.xml (&lt;text key="..."&gt;), or Nothing.</summary>
        Friend Shared Function ReportText(ByVal iProgram As String, ByVal iKey As String) As String
            Dim tDoc As XmlDocument = LoadObject("REPORTTEXT", iProgram)
            If tDoc Is Nothing Then Return Nothing
            Dim tText As XmlNode = tDoc.SelectSingleNode("/*/text[@key='" & iKey & "']")
            Return If(tText Is Nothing, Nothing, tText.InnerText)
        End Function

    End Class

End Namespace
