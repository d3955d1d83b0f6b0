Imports System.Xml

Namespace Global.com.sap.bi.et.wad.pageobjects

    Partial Public Class WebTemplate

        ''' <summary>Raised when an editor has changed the element of one of the template's items, so that the views showing it refresh.</summary>
        Public Event ItemTagUpdated(ByVal iItemTag As XmlElement)

        Public Sub RaiseEventItemTagUpdated(ByVal iItemNode As XmlElement)
            RaiseEvent ItemTagUpdated(iItemNode)
        End Sub

    End Class

End Namespace
