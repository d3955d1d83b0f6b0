' Stand-in for the hosted item editors, separate programs of their own: the chart designer
' (com.sap.bi.et.wad.chartcontrolhost), the report designer (rdcontrolhost) and the map designer
' (mapcontrolhost). Each is a plain editor of the item's XML through the host's XML editor; on OK
' the item element takes the edited parameters.
Imports System.Xml
Imports com.sap.bi.et.common.BExXMLServices
Imports com.sap.bi.et.wad.hosted

Namespace Global.com.sap.bi.et.wad.hosted

    Friend Class PlainItemEditor
        Implements IWADHostedForm

        Public Function MaintainItem(ByVal iItemNode As XmlElement, ByVal iPreviousItem As XmlElement, ByVal iServices As IWADHostServicesProvider, ByVal iModeless As Boolean) As IWADHostedForm.EnumMaintainItemRc Implements IWADHostedForm.MaintainItem
            Dim tXML As String = BExXMLShared.IndentString(iItemNode)
            If Not iServices.EditXML(tXML) Then Return IWADHostedForm.EnumMaintainItemRc.RC_CANCEL
            Dim tEdited As New XmlDocument
            Try
                tEdited.LoadXml(tXML)
            Catch ex As XmlException
                ' XML that is not well-formed leaves the item as it was, as on Cancel.
                Message.MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                Return IWADHostedForm.EnumMaintainItemRc.RC_CANCEL
            End Try
            BExXMLShared.AlignChildren(iItemNode, tEdited.DocumentElement)
            Return IWADHostedForm.EnumMaintainItemRc.RC_OK_WAIT
        End Function
    End Class

End Namespace

Namespace Global.com.sap.bi.et.wad.chartcontrolhost
    Public Class WADChartControlHost
        Public Shared Function obtainInterface() As IWADHostedForm
            Return New PlainItemEditor
        End Function
    End Class
End Namespace

Namespace Global.com.sap.bi.et.wad.rdcontrolhost
    Public Class WADHostFactory
        Public Shared Function obtainInterface() As IWADHostedForm
            Return New PlainItemEditor
        End Function
    End Class
End Namespace

Namespace Global.com.sap.bi.et.wad.mapcontrolhost
    Public Class WADHostFactory
        Public Shared Function obtainInterface() As IWADHostedForm
            Return New PlainItemEditor
        End Function
    End Class
End Namespace
