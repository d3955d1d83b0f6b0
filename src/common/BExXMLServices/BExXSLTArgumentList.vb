Imports System.Xml.XPath
Imports System.Xml.Xsl

Namespace Global.com.sap.bi.et.common.BExXMLServices

    ''' <summary>The arguments of a transform by rule.</summary>
    Public Class BExXSLTArgumentList
        Inherits XsltArgumentList

        ''' <summary>Passes the content of the file (name resolved beside the library) as a node-set parameter.</summary>
        Public Sub AddFileParam(ByVal iName As String, ByVal iFileName As String)
            AddParam(iName, "", New XPathDocument(BExFileServices.ResolveFilename(iFileName)).CreateNavigator())
        End Sub
    End Class

End Namespace
