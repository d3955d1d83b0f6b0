Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.BExControls

Namespace Global.com.sap.bi.et.wad.ui.Controls

    ''' <summary>
    ''' The designer's text box. With RegMode None and a RegKeyValueKey it keeps its text in the
    ''' registry (section RegKeyAppKey): it starts with the stored text (InitReg when there is none),
    ''' and RegSetValue stores the current one. UseNativeCasing False makes input upper case.
    ''' </summary>
    Public Class BExBCTextBox
        Inherits TextBox
        Implements IBExBCRestriction

        Public Property InitReg() As String = ""
        Public Property RegKeyAppKey() As String = ""
        Public Property RegKeyValueKey() As String = ""
        Public Property RegMode() As BExControlsConst.EnumRegMode
        Public Property RestrictionMode() As IBExBCRestriction.BExBCRestrictionMode Implements IBExBCRestriction.RestrictionMode
        Public Property Charlist() As String = "" Implements IBExBCRestriction.Charlist

        Public Property UseNativeCasing() As Boolean
            Get
                Return CharacterCasing = CharacterCasing.Normal
            End Get
            Set(ByVal value As Boolean)
                CharacterCasing = If(value, CharacterCasing.Normal, CharacterCasing.Upper)
            End Set
        End Property

        Private ReadOnly Property UsesRegistry() As Boolean
            Get
                Return RegMode = BExControlsConst.EnumRegMode.None AndAlso RegKeyValueKey <> ""
            End Get
        End Property

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            If UsesRegistry Then Text = BExRegistryServices.RegistryGet(RegKeyAppKey, RegKeyValueKey, InitReg)
        End Sub

        Public Sub RegSetValue()
            If UsesRegistry Then BExRegistryServices.RegistrySet(RegKeyAppKey, RegKeyValueKey, Text)
        End Sub
    End Class

    ''' <summary>A combo box bound to a data source, whose selection is addressed by the key (ValueMember) of its entry.</summary>
    Public Class BExBCDataBoundComboBox
        Inherits ComboBox

        ''' <summary>The key of the selected entry, "" when none; setting an unknown key clears the selection.</summary>
        Public Property SelectedKey() As String
            Get
                Return If(SelectedValue Is Nothing, "", CStr(SelectedValue))
            End Get
            Set(ByVal value As String)
                If DataSource IsNot Nothing Then SelectedValue = value
            End Set
        End Property
    End Class

End Namespace
