Imports com.sap.bi.et.common

Namespace Global.com.sap.bi.et.wad.wadconst

    ''' <summary>
    ''' Where the designer's language-dependent metadata lie beside the library: data\MDITEM holds a
    ''' folder per item type (a pattern's &lt;TYPE&gt;.xml, DIALOGPATH.xml, WIZARDEXPAND.xml), data\MIME
    ''' the images, named by URNs "bwmdlangmime://...".
    ''' </summary>
    Public Class WADDirectories

        Public Shared ReadOnly WADMDLANGMDITEM As String = "data\MDITEM\"
        Private Const cMIMEURN As String = "bwmdlangmime://"

        Shared Sub New()
            BExFileServices.BExURNs(cMIMEURN) = "data\MIME\"
        End Sub

        ''' <summary>The URN of a file below the MIME folder, e.g. "STDIMG\folder.gif".</summary>
        Public Shared Function WADMDLANGMIMEToURN(ByVal iPath As String) As String
            Return cMIMEURN & iPath
        End Function

    End Class

End Namespace
