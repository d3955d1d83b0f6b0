Imports System.IO
Imports System.Xml
Imports com.sap.bi.et.common
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.WADSnapShots

Namespace Global.com.sap.bi.et.wad.pageobjects

    ''' <summary>
    ''' Creates the designer's templates. The current template, the one the designer edits, is
    ''' the one created last that was not kept from becoming current (iSetCurrent).
    ''' </summary>
    Public Class WebTemplateFactory

        Private Shared mDefInstance As WebTemplateFactory
        Private Shared mCurTemplate As WebTemplate
        Private Shared mTemplates As New ArrayList

        Private mController As UDController

        Public Sub New(ByVal iController As UDController)
            mController = iController
        End Sub

        Public Shared ReadOnly Property DefInstance() As WebTemplateFactory
            Get
                If mDefInstance Is Nothing Then mDefInstance = New WebTemplateFactory(New UDController)
                Return mDefInstance
            End Get
        End Property

        Public Shared ReadOnly Property CurTemplate() As WebTemplate
            Get
                Return mCurTemplate
            End Get
        End Property

        ''' <summary>The template whose document holds the node.</summary>
        Public Shared Function FindTemplateByOwnerDocument(ByVal iNode As XmlNode) As WebTemplate
            Dim tDoc As XmlDocument = If(TypeOf iNode Is XmlDocument, CType(iNode, XmlDocument), iNode.OwnerDocument)
            For Each tTemplate As WebTemplate In mTemplates
                If tTemplate.XML Is tDoc Then Return tTemplate
            Next
            Return Nothing
        End Function

        ''' <summary>A blank template: an empty bi:bisp document.</summary>
        Public Function CreateNewTemplate(ByVal iFlag As Boolean, ByVal iArg2 As String, ByVal iArg3 As String) As WebTemplate
            Dim tTemplate As New WebTemplate
            tTemplate.SetXMLFromStringDirect("<bi:bisp " & BINamespaceManager.standardnmsdeclaration & " />")
            Return Register(tTemplate)
        End Function

        ''' <summary>
        ''' A template for the pattern: its folder's &lt;TYPE&gt;.xml with the type and version set on its
        ''' bi:pattern; "_BLANK" a blank template. Nothing when the pattern has no such file.
        ''' </summary>
        Public Function CreateNewPatternTMPLTemplate(ByVal iTypeName As String, ByVal iVersion As String, ByVal iArg3 As String, ByVal iArg4 As String) As WebTemplate
            If iTypeName = "_BLANK" Then Return CreateNewTemplate(False, "", "")
            Dim tFile As String = BExFileServices.ResolveFilename(wiz.WADWizTemplateShared.MakePatternTMPLFileName(iTypeName))
            If Not File.Exists(tFile) Then Return Nothing
            Dim tTemplate As WebTemplate = CreateTemplateFromFile(tFile)
            tTemplate.CWTypeName = iTypeName
            CType(tTemplate.XML.SelectSingleNode("//bi:pattern", BINamespaceManager.xmlnsmgr), XmlElement).SetAttribute("version", iVersion)
            Return tTemplate
        End Function

        ''' <summary>A template with the document of the file; throws when the file cannot be read.</summary>
        Friend Function CreateTemplateFromFile(ByVal iFileName As String, Optional ByVal iSetCurrent As Boolean = True) As WebTemplate
            Dim tTemplate As New WebTemplate
            tTemplate.XML.LoadFileFN(iFileName)
            Return Register(tTemplate, iSetCurrent)
        End Function

        ''' <summary>Every creation path registers its template; iSetCurrent makes it the current one.</summary>
        Friend Shared Function Register(ByVal iTemplate As WebTemplate, Optional ByVal iSetCurrent As Boolean = True) As WebTemplate
            mTemplates.Add(iTemplate)
            If iSetCurrent Then mCurTemplate = iTemplate
            Return iTemplate
        End Function

    End Class

End Namespace
