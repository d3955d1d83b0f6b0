' The designer's own control wrappers: thin subclasses of the WinForms controls, so that every
' dialog of the designer is built from the same set of types.
Namespace Global.com.sap.bi.et.wad.ui.Forms

    Public Class Form
        Inherits System.Windows.Forms.Form
    End Class

    Public Class UserControl
        Inherits System.Windows.Forms.UserControl
    End Class

    Public Class Panel
        Inherits System.Windows.Forms.Panel
    End Class

    ''' <summary>The designer's push button, drawn by the advanced button of the control library.</summary>
    Public Class Button
        Inherits Syncfusion.Windows.Forms.ButtonAdv
    End Class

    Public Class CheckBox
        Inherits System.Windows.Forms.CheckBox
    End Class

    Public Class RadioButton
        Inherits System.Windows.Forms.RadioButton
    End Class

    Public Class GroupBox
        Inherits System.Windows.Forms.GroupBox
    End Class

    Public Class Label
        Inherits System.Windows.Forms.Label
    End Class

    ''' <summary>The label type of the designer's accessible dialogs (a plain label here).</summary>
    Public Class AccessibleLabel
        Inherits System.Windows.Forms.Label
    End Class

    Public Class TextBox
        Inherits System.Windows.Forms.TextBox
    End Class

    Public Class PictureBox
        Inherits System.Windows.Forms.PictureBox
    End Class

    Public Class ListView
        Inherits System.Windows.Forms.ListView
    End Class

    Public Class ListViewItem
        Inherits System.Windows.Forms.ListViewItem

        Public Sub New(ByVal items As String(), ByVal imageIndex As Integer)
            MyBase.New(items, imageIndex)
        End Sub
    End Class

    Public Class ColumnHeader
        Inherits System.Windows.Forms.ColumnHeader
    End Class

    Public Class TreeView
        Inherits System.Windows.Forms.TreeView
    End Class

    Public Class TabControl
        Inherits System.Windows.Forms.TabControl
    End Class

    Public Class TabPage
        Inherits System.Windows.Forms.TabPage
    End Class

    Public Class HelpProvider
        Inherits System.Windows.Forms.HelpProvider
    End Class

    Public Class MenuItem
        Inherits System.Windows.Forms.MenuItem
    End Class

    Public Class DataGrid
        Inherits System.Windows.Forms.DataGrid
    End Class

    Public Class DataGridTableStyle
        Inherits System.Windows.Forms.DataGridTableStyle
    End Class

    Public Class DataGridTextBoxColumn
        Inherits System.Windows.Forms.DataGridTextBoxColumn
    End Class

End Namespace
