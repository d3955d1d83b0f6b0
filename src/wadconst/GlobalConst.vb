Namespace Global.com.sap.bi.et.wad.wadconst

    ''' <summary>Constants the designer's dialogs share.</summary>
    Public Class GlobalConst

        ''' <summary>The texts shown for the markers %NM% (a value is mandatory) and %NV% (no value).</summary>
        Public Shared ReadOnly cMANDATORYFixText As String = "Mandatory Entry"
        Public Shared ReadOnly cNOVALUEFixText As String = "No Value"

        ''' <summary>The class of an entry of the new-template tree when its configuration names none.</summary>
        Public Enum EnumItemClass
            Normal
        End Enum

        Public Class Fonts
            Public Shared ReadOnly StandardFontFamily As String = "Microsoft Sans Serif"
            Public Shared ReadOnly EnhancedFontFamily As String = "Tahoma"
        End Class

        ''' <summary>A key the designer reacts to the same way in every dialog.</summary>
        Public Class KeyShortCut
            Private ReadOnly mKeys As Keys

            Public Sub New(ByVal iKeys As Keys)
                mKeys = iKeys
            End Sub

            Public Function isKey(ByVal iArgs As KeyEventArgs) As Boolean
                Return iArgs.KeyData = mKeys
            End Function
        End Class

        Public Class KeyShortCuts
            ''' <summary>F1: the help of the dialog.</summary>
            Public Shared ReadOnly cHelpGlobal As New KeyShortCut(Keys.F1)
            ''' <summary>F2: the next layout of a list view.</summary>
            Public Shared ReadOnly cChangeListViewLayout As New KeyShortCut(Keys.F2)
        End Class

    End Class

End Namespace
