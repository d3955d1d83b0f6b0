Imports System.Xml
Imports com.sap.bi.et.common.BExXMLServices
Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.wad.pageobjects

    ''' <summary>
    ''' A web template: its XML document (bi:bisp root, the page in the h namespace, the bi:item,
    ''' bi:data_provider ... elements) and what the designer knows about it.
    ''' </summary>
    Public Class WebTemplate
        Implements IWebTemplate

        Public Class TemplateChangedEventArgs
            Inherits EventArgs
        End Class

        Public Event TemplateChanged(ByVal iWebTemplate As WebTemplate, ByVal iArgs As TemplateChangedEventArgs)

        Private WithEvents mXML As New BExXMLDoc
        Friend mIsNew As Boolean = True
        Private mSteps As New ArrayList
        Private mIncludeSources As New Hashtable

        Public Property ObtainRepresentationCallBackAT() As IWebTemplate.DelegObtainRepresentationCallback Implements IWebTemplate.ObtainRepresentationCallBackAT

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

        ''' <summary>
        ''' The pattern (wizard) type of the template: the type of its bi:pattern, "" without one.
        ''' The template's file keeps it.
        ''' </summary>
        Public Property CWTypeName() As String
            Get
                Return BExXMLShared.ParseStringVal(mXML, "//bi:pattern/@type", BINamespaceManager.xmlnsmgr, "")
            End Get
            Friend Set(ByVal Value As String)
                CType(mXML.SelectSingleNode("//bi:pattern", BINamespaceManager.xmlnsmgr), XmlElement).SetAttribute("type", Value)
            End Set
        End Property

        ''' <summary>True while the template is the pattern the wizard started from (it holds a bi:initialpattern).</summary>
        Public Function isInitialPattern() As Boolean
            Return mXML.SelectSingleNode("//bi:initialpattern", BINamespaceManager.xmlnsmgr) IsNot Nothing
        End Function

        ''' <summary>
        ''' The document as the text of a file. A view that blocks the template is asked first to
        ''' write its representation back.
        ''' </summary>
        Public ReadOnly Property ValidDocumentText() As String
            Get
                If ObtainRepresentationCallBackAT IsNot Nothing Then ObtainRepresentationCallBackAT.Invoke(True)
                Return BExXMLShared.IndentString(mXML)
            End Get
        End Property

        Public Sub SetXMLFromStringDirect(ByVal iXML As String)
            mXML.LoadXml(iXML)
        End Sub

        ''' <summary>Stores a step of the template's editing (an undo step).</summary>
        Public Sub StoreStep(ByVal iSnapshot As WADSnapShots.UDController.Snapshot)
            mSteps.Add(iSnapshot)
        End Sub

        ''' <summary>The texts of the templates this one includes, by technical name, as fetched from the server for it.</summary>
        Friend ReadOnly Property IncludeTemplateSources() As Hashtable
            Get
                Return mIncludeSources
            End Get
        End Property

        ''' <summary>Forgets the fetched texts of included templates, so that they are fetched anew.</summary>
        Public Sub ResetIncludeTemplateSourcesChache()
            mIncludeSources.Clear()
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
