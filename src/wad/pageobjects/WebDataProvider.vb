Imports System.Xml
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.WADServices

Namespace Global.com.sap.bi.et.wad.pageobjects

    ''' <summary>A data provider of a template: what it starts from, and that object's technical name.</summary>
    Public Interface IWebDataProvider

        Enum EnumDataDPInitialStateType
            InitialStateDataQuery
            InitialStateOlapQuery
            InitialStateOlapView
            InitialStateDataView
            InitialStateFromOlapPlanningView
            InitialStateOlapPresentation
            InitialStateStaticData
            InitialStateUserDefined
        End Enum

        ReadOnly Property TechnicalName() As String
        ReadOnly Property InitialStateType() As EnumDataDPInitialStateType

    End Interface

    ''' <summary>
    ''' A bi:data_provider element: its INITIAL_STATE parameter chooses QUERY (an OLAP query) or
    ''' QUERY_VIEW (an OLAP view), the type's default where it has none; the chosen option's value is
    ''' the object's technical name.
    ''' </summary>
    Friend Class WebDataProvider
        Implements IWebDataProvider

        Private ReadOnly mNode As XmlElement

        Friend Sub New(ByVal iNode As XmlElement)
            mNode = iNode
        End Sub

        Private ReadOnly Property InitialState() As String
            Get
                Return WADsBIXDoc.Simple.getParameterValueOrDefault(mNode, "INITIAL_STATE", WADcMDParam.ForType(mNode.GetAttribute("type")).Child("INITIAL_STATE").DefaultValue)
            End Get
        End Property

        Public ReadOnly Property TechnicalName() As String Implements IWebDataProvider.TechnicalName
            Get
                Dim tState As XmlElement = WADsBIXDoc.Simple.getParameterNode(mNode, "INITIAL_STATE")
                If tState Is Nothing Then Return ""
                Return WADsBIXDoc.Simple.getParameterValueOrDefault(tState, InitialState, "")
            End Get
        End Property

        Public ReadOnly Property InitialStateType() As IWebDataProvider.EnumDataDPInitialStateType Implements IWebDataProvider.InitialStateType
            Get
                If InitialState = "QUERY_VIEW" Then Return IWebDataProvider.EnumDataDPInitialStateType.InitialStateOlapView
                Return IWebDataProvider.EnumDataDPInitialStateType.InitialStateOlapQuery
            End Get
        End Property

    End Class

    Partial Public Class WebTemplate

        ''' <summary>The template's data provider of that name, or Nothing.</summary>
        Public Function FindDataProvByName(ByVal iName As String) As IWebDataProvider
            Dim tNode As XmlElement = CType(CurrentBIXML.SelectSingleNode("//bi:data_provider[@name='" & iName & "']", BINamespaceManager.xmlnsmgr), XmlElement)
            If tNode Is Nothing Then Return Nothing
            Return New WebDataProvider(tNode)
        End Function

    End Class

End Namespace
