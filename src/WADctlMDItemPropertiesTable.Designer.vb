Partial Public Class WADctlMDItemPropertiesTable
    Inherits wad.prop3.WADctlPropertiesTable

    Private Sub InitializeComponent()
        '
        'WADCtlMDItemWizardTable
        '
        Me.Name = "WADCtlMDItemWizardTable"

    End Sub

End Class
