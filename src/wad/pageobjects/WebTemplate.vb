Imports System.Xml
Imports com.sap.bi.et.common.BExXMLServices
Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.wad.pageobjects

    ''' <summary>
    ''' A web template: its XML document (bi:bisp root, the page in the h namespace, the bi:item,
    ''' bi:data_provider ... elements) and what the designer knows about it.
    ''' </summary>
    Public Class WebTemplate

        Public Class TemplateChangedEventArgs
            Inherits EventArgs
        End Class

        Public Event TemplateChanged(ByVal iWebTemplate As WebTemplate, ByVal iArgs As TemplateChangedEventArgs)

        Private WithEvents mXML As New BExXMLDoc
        Friend mIsNew As Boolean = True

        Public Property TechName() As String = ""

        ''' <summary>6 marks a template expanded from a pattern.</summary>
        Public Property TemplateType() As Integer

        Public ReadOnly Property XML() As BExXMLDoc
            Get
                Return mXML
            End Get
        End Property

        ''' <summary>The document the bi elements of the template are edited in.</summary>
        Public ReadOnly Property CurrentBIXML() As BExXMLDoc
            Get
                Return mXML
            End Get
        End Property

        ''' <summary>True until the template has been loaded from or saved to the repository.</summary>
        Public ReadOnly Property IsNew() As Boolean
            Get
                Return mIsNew
            End Get
        End Property

        ''' <summary>The template's long text: the page title, else its technical name.</summary>
        Public ReadOnly Property TxtLG() As String
            Get
                Dim tTitle As XmlNode = mXML.SelectSingleNode("//h:title", BINamespaceManager.xmlnsmgr)
                If tTitle IsNot Nothing AndAlso tTitle.InnerText <> "" Then Return tTitle.InnerText
                Return TechName
            End Get
        End Property

        ''' <summary>The document as the text of a file.</summary>
        Public ReadOnly Property ValidDocumentText() As String
            Get
                Return BExXMLShared.IndentString(mXML)
            End Get
        End Property

        Public Sub SetXMLFromStringDirect(ByVal iXML As String)
            mXML.LoadXml(iXML)
        End Sub

        Public Sub RaiseEventTemplateChanged()
            RaiseEvent TemplateChanged(Me, New TemplateChangedEventArgs)
        End Sub

        ' An editor that finished a change on the document tells the template's listeners.
        Private Sub mXML_AfterChange(ByVal iDoc As BExXMLDoc) Handles mXML.AfterChange
            RaiseEventTemplateChanged()
        End Sub

    End Class

End Namespace
