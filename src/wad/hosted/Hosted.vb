Imports System.Xml
Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.wad.hosted

    ''' <summary>An item editor that runs as a program of its own (chart, report, map designer), hosted by the designer.</summary>
    Public Interface IWADHostedForm

        Enum EnumMaintainItemRc
            ''' <summary>The user confirmed the changes; the item element holds them.</summary>
            RC_OK_WAIT
            RC_CANCEL
        End Enum

        ''' <summary>Edits the item element in place; iPreviousItem holds its defaults.</summary>
        Function MaintainItem(ByVal iItemNode As XmlElement, ByVal iPreviousItem As XmlElement, ByVal iServices As IWADHostServicesProvider, ByVal iModeless As Boolean) As EnumMaintainItemRc

    End Interface

    ''' <summary>What the designer offers the hosted editors.</summary>
    Public Interface IWADHostServicesProvider
        ''' <summary>The designer's XML editor on the text; True (the text edited) on OK.</summary>
        Function EditXML(ByRef aXML As String) As Boolean
    End Interface

    Public Class WADHostServiceProviderImpl
        Implements IWADHostServicesProvider

        Public Function EditXML(ByRef aXML As String) As Boolean Implements IWADHostServicesProvider.EditXML
            Return controllib.WADdlgEditXML.EditXML(aXML, "bi", BINamespaceManager.STR_NAMESPACE_BI, "", "", Nothing) = DialogResult.OK
        End Function
    End Class

End Namespace
