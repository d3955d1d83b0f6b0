Imports System.Xml

Namespace Global.com.sap.bi.et.wad.wadconst

    ''' <summary>
    ''' The namespaces of the designer's documents: bi for the template language, h for the HTML
    ''' page, tw for the wizard's own configuration files.
    ''' </summary>
    Public Class BINamespaceManager
        Public Shared ReadOnly STR_NAMESPACE_BI As String = "http://xml.sap.com/2005/01/bi/wad/bisp"
        Public Shared ReadOnly STR_NAMESPACE_HTML As String = "http://www.w3.org/TR/REC-html40"
        Public Shared ReadOnly STR_NAMESPACE_TW As String = "urn:wad:templatewizard"
        Public Shared ReadOnly standardnmsdeclaration As String = "xmlns:bi=""" & STR_NAMESPACE_BI & """"
        Public Shared xmlnsmgr As XmlNamespaceManager = CreateManager()

        Private Shared Function CreateManager() As XmlNamespaceManager
            Dim tMgr As New XmlNamespaceManager(New NameTable)
            tMgr.AddNamespace("bi", STR_NAMESPACE_BI)
            tMgr.AddNamespace("h", STR_NAMESPACE_HTML)
            tMgr.AddNamespace("tw", STR_NAMESPACE_TW)
            Return tMgr
        End Function
    End Class

End Namespace
