Imports System.IO
Imports System.Xml
Imports System.Xml.Xsl

Namespace Global.com.sap.bi.et.common.BExXMLServices

    ''' <summary>
    ''' The designer's XML document: an XmlDocument that can transform itself in place and that
    ''' tells its listeners (AfterChange) when an editor has finished a change.
    ''' </summary>
    Public Class BExXMLDoc
        Inherits XmlDocument

        Public Event AfterChange(ByVal iDoc As BExXMLDoc)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>A document whose root is a copy of iNode.</summary>
        Public Sub New(ByVal iNode As XmlNode)
            MyBase.New()
            Me.AppendChild(Me.ImportNode(iNode, True))
        End Sub

        Public Sub RaiseAfterChange()
            RaiseEvent AfterChange(Me)
        End Sub

        ''' <summary>Replaces the content of the document with the output of the stylesheet run on it.</summary>
        Public Sub TransformInplace(ByVal iStylesheet As XmlDocument, ByVal iArgs As XsltArgumentList)
            Dim tTransform As New XslCompiledTransform
            tTransform.Load(iStylesheet, XsltSettings.TrustedXslt, New XmlUrlResolver)
            Dim tOut As New StringWriter
            Using tWriter As XmlWriter = XmlWriter.Create(tOut, tTransform.OutputSettings)
                tTransform.Transform(Me, iArgs, tWriter)
            End Using
            Me.LoadXml(tOut.ToString)
        End Sub

        ''' <summary>Transforms the document in place by one of the designer's rules (a stylesheet document).</summary>
        Public Sub TransformInplaceByRule(ByVal iRule As Object, ByVal iArgs As BExXSLTArgumentList)
            TransformInplace(CType(iRule, XmlDocument), iArgs)
        End Sub

        Public Sub LoadFileFN(ByVal iFileName As String)
            Me.Load(BExFileServices.ResolveFilename(iFileName))
        End Sub

        ''' <summary>Writes the document to the file; iIndent lays it out one element a line.</summary>
        Public Sub ToFileFN(ByVal iFileName As String, ByVal iIndent As Boolean)
            Dim tSettings As New XmlWriterSettings With {.Indent = iIndent}
            Using tWriter As XmlWriter = XmlWriter.Create(BExFileServices.ResolveFilename(iFileName), tSettings)
                Me.Save(tWriter)
            End Using
        End Sub

    End Class

End Namespace
