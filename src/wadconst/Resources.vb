Imports System.Xml
Imports com.sap.bi.et.common

Namespace Global.com.sap.bi.et.wad.wadconst

    ''' <summary>The configuration documents of the designer's dialogs, loaded from the data folder.</summary>
    Partial Public Class Resources

        ''' <summary>The new-template dialog's configuration: layout tree, dialog paths, input-type maps.</summary>
        Public Const DialogConfigNewFile As String = "data\NewDialogTree.xml"
        Public Shared ReadOnly DialogConfigNewXDoc As XmlDocument = LoadConfig(DialogConfigNewFile)

        Friend Shared Function LoadConfig(ByVal iFileName As String) As XmlDocument
            Dim tDoc As New XmlDocument
            tDoc.Load(BExFileServices.ResolveFilename(iFileName))
            Return tDoc
        End Function

    End Class

End Namespace
