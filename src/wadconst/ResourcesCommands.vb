Imports System.Xml

Namespace Global.com.sap.bi.et.wad.wadconst

    ''' <summary>The configuration documents and resource indices of the designer (items and commands part).</summary>
    Partial Public Class Resources

        ''' <summary>The command tree of the command wizard: tw:layoutnode elements, typename = command type.</summary>
        Public Shared ReadOnly DialogConfigCommandXDoc As XmlDocument = LoadConfig("data\CommandDialogTree.xml")

        ''' <summary>The tag list of the compact XML form: the metadata, whose type and parameter names become tags.</summary>
        Public Class TagListFile
            Public Shared ReadOnly TagListFileLocation As String = WADcMetadata.cMetadataFile
        End Class

        ''' <summary>Indices of the designer's icons in common.BExSharedImageList.</summary>
        Public Class WADImages
            Public Shared ReadOnly IconIndex_bicommand As Integer = 300
            Friend Shared ReadOnly IconIndex_biitem As Integer = 301
            Friend Shared ReadOnly IconIndex_bidataprovider As Integer = 302
        End Class

    End Class

End Namespace
