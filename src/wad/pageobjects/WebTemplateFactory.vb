Imports System.Xml
Imports com.sap.bi.et.wad.WADSnapShots

Namespace Global.com.sap.bi.et.wad.pageobjects

    ''' <summary>
    ''' Creates the designer's templates. The template created last is the current one, the one
    ''' the designer edits.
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
            tTemplate.SetXMLFromStringDirect("<bi:bisp xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" />")
            Return Register(tTemplate)
        End Function

        Friend Shared Function Register(ByVal iTemplate As WebTemplate) As WebTemplate
            mTemplates.Add(iTemplate)
            mCurTemplate = iTemplate
            Return iTemplate
        End Function

    End Class

End Namespace
