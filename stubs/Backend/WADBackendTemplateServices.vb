' Stand-in for the backend server's template services (com.sap.bi.et.wad.WADBackend): templates are
' the files of the repository's TEMPLATE folder; help texts those of its HELP folder.
Imports System.IO
Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.appl
Imports com.sap.bi.et.Communication
Imports com.sap.bi.et.wad.pageobjects

Namespace Global.com.sap.bi.et.wad.WADBackend

    Public Class WADBackendTemplateServices

        ''' <summary>
        ''' Downloads the template into a template of the factory (iSetCurrent: made the current one),
        ''' known to the repository: not new. iAsIncludeSource also keeps its text among the current
        ''' template's include sources. Nothing when the repository has no such template.
        ''' </summary>
        Public Shared Function LoadTemplateBW(ByVal iTechName As String, ByVal iVersion As String, ByVal iFactory As WebTemplateFactory, ByVal iLocalDir As String, ByVal iSetCurrent As Boolean, ByVal iAsIncludeSource As Boolean) As WebTemplate
            Dim tFile As String = CommunicationFactory.ObjectFile("TEMPLATE", iTechName)
            If tFile Is Nothing Then Return Nothing
            Dim tTemplate As WebTemplate = iFactory.CreateTemplateFromFile(tFile, iSetCurrent)
            tTemplate.TechName = iTechName
            tTemplate.mIsNew = False
            If iAsIncludeSource Then WebTemplateFactory.CurTemplate.IncludeTemplateSources(iTechName) = tTemplate.ValidDocumentText
            Return tTemplate
        End Function

        ''' <summary>Stores the template file in the repository under the context's technical name: like the server, only a name of letters, digits and underscores.</summary>
        Public Shared Function UploadTemplate(ByVal iFileName As String, ByVal iContext As WADObjectSaveContext) As Boolean
            If Not CommunicationFactory.Connected OrElse iContext.TechName = "" OrElse Not iContext.TechName.All(Function(c) Char.IsLetterOrDigit(c) OrElse c = "_"c) Then Return False
            Try
                File.Copy(BExFileServices.ResolveFilename(iFileName), Path.Combine(CommunicationFactory.Repository, "TEMPLATE", iContext.TechName & ".xml"), True)
                Return True
            Catch ex As Exception
                Log.Debug.Exception("$ upload of " & iContext.TechName & " failed", ex)
                Return False
            End Try
        End Function

        ''' <summary>A new template (no technical name yet) with the document of the repository's template; Nothing without one.</summary>
        Public Shared Function CreateTemplateAsCopy(ByVal iTechName As String, ByVal iCaption As String) As WebTemplate
            Dim tFile As String = CommunicationFactory.ObjectFile("TEMPLATE", iTechName)
            If tFile Is Nothing Then Return Nothing
            Return WebTemplateFactory.DefInstance.CreateTemplateFromFile(tFile)
        End Function

        ''' <summary>Merges the repository's state into the template: it is new unless the repository holds its technical name.</summary>
        Public Shared Sub MergeTNTState(ByVal iTemplate As WebTemplate)
            iTemplate.mIsNew = CommunicationFactory.ObjectFile("TEMPLATE", iTemplate.TechName) Is Nothing
        End Sub

    End Class

    Public Class WADBackendServices

        ''' <summary>Shows the help text of the id (the repository's HELP\&lt;id&gt;.xml).</summary>
        Public Shared Sub LaunchDisplayHelp(ByVal iHelpId As String)
            Dim tHelp As Xml.XmlDocument = CommunicationFactory.LoadObject("HELP", iHelpId)
            Message.MsgBox(If(tHelp Is Nothing, "No help is available for " & iHelpId, tHelp.DocumentElement.InnerText), MsgBoxStyle.Information)
        End Sub

        Public Enum EnumHelpServiceType
            Online
        End Enum

        ''' <summary>Shows the documentation of an object, such as a command type: the help text under its name.</summary>
        Public Shared Sub LaunchBIDocu(ByVal iObjectName As String, ByVal iType As EnumHelpServiceType)
            LaunchDisplayHelp(iObjectName)
        End Sub

    End Class

End Namespace
