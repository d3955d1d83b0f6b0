Imports com.sap.bi.et.common

Namespace Global.com.sap.bi.et.wad.wadconst

    ''' <summary>The settings the user keeps for the designer.</summary>
    Public Class PubSettings

        ''' <summary>Read at start from the registry section WAD\AppSettings.</summary>
        Public Class AppSettings
            Private Const cSection As String = "WAD\AppSettings"
            ''' <summary>Shows the entries the configuration hides.</summary>
            Public Shared UnhideHidden As Boolean = BExRegistryServices.RegistryGetBool(cSection, "UnhideHidden", False)
            ''' <summary>A new template starts from the pattern NewTemplateTypeName without the dialog.</summary>
            Public Shared NewTemplateSkipNewDialog As Boolean = BExRegistryServices.RegistryGetBool(cSection, "NewTemplateSkipNewDialog", False)
            Public Shared NewTemplateTypeName As String = BExRegistryServices.RegistryGet(cSection, "NewTemplateTypeName", "")
        End Class

    End Class

End Namespace
