Imports System.IO
Imports System.Xml.Xsl

Namespace Global.com.sap.bi.et.common.BExXMLServices

    Partial Public Class BExXMLDoc

        ''' <summary>The output of one of the designer's rules (a stylesheet document) run on the document, as text rather than a document.</summary>
        Public Function TransformByRuleNONXML(ByVal iRule As Object, ByVal iArgs As XsltArgumentList) As BExXMLTransformResult
            Dim tTransform As New XslCompiledTransform
            tTransform.Load(CType(iRule, Xml.XmlDocument))
            Dim tOut As New StringWriter
            tTransform.Transform(Me, iArgs, tOut)
            Return New BExXMLTransformResult(tOut.ToString)
        End Function

    End Class

    ''' <summary>The text a rule produced.</summary>
    Public Class BExXMLTransformResult

        Public ReadOnly Property ToHTMLString() As String

        Friend Sub New(ByVal iText As String)
            ToHTMLString = iText
        End Sub

    End Class

End Namespace
