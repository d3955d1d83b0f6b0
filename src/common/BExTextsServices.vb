Imports System.Xml
Imports com.sap.bi.et.Communication
Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.common.BExTextsServices

    Public Class BExTexts

        ''' <summary>The status of a program's texts on the server: 0 when the server has texts of the program, -1 when it is unknown there.</summary>
        Public Shared Function DetermineReportStatus(ByVal iReportName As String) As Integer
            Return If(CommunicationFactory.ObjectFile("REPORTTEXT", iReportName) Is Nothing, -1, 0)
        End Function

    End Class

    ''' <summary>The global text pool: texts by key, one per language (LANGU the ISO code).</summary>
    Public Class dtsBExTextPoolTexts
        Inherits DataSet

        Public Class DTABEXTEXTPOOLDataTable
            Inherits DataTable

            Public Sub New()
                MyBase.New("DTABEXTEXTPOOL")
                Columns.AddRange(New DataColumn() {New DataColumn("KEY"), New DataColumn("LANGU"), New DataColumn("TEXT")})
            End Sub

            Protected Overrides Function NewRowFromBuilder(ByVal iBuilder As DataRowBuilder) As DataRow
                Return New DTABEXTEXTPOOLRow(iBuilder)
            End Function

            Protected Overrides Function GetRowType() As Type
                Return GetType(DTABEXTEXTPOOLRow)
            End Function
        End Class

        Public Class DTABEXTEXTPOOLRow
            Inherits DataRow

            Friend Sub New(ByVal iBuilder As DataRowBuilder)
                MyBase.New(iBuilder)
            End Sub

            Public Property TEXT() As String
                Get
                    Return CStr(Me("TEXT"))
                End Get
                Set(ByVal value As String)
                    Me("TEXT") = value
                End Set
            End Property
        End Class

    End Class

    ''' <summary>
    ''' The maintenance of the server's global text pool: the pool's texts in the logon language, where
    ''' texts are changed and new keys added; OK stores the pool on the server and gives the selected key.
    ''' </summary>
    Public Class BExdlgTextpoolMaintenance
        Inherits Form

        Private Const cPool As String = "BEXTEXTS"
        Private mTexts As dtsBExTextPoolTexts.DTABEXTEXTPOOLDataTable = DTABEXTexts
        Private grdTexts As New DataGridView With {.Name = "grdTexts", .Dock = DockStyle.Fill, .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False, .AllowUserToAddRows = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

        ''' <summary>The pool as the server holds it now, all languages.</summary>
        Public Shared ReadOnly Property DTABEXTexts() As dtsBExTextPoolTexts.DTABEXTEXTPOOLDataTable
            Get
                Dim tTable As New dtsBExTextPoolTexts.DTABEXTEXTPOOLDataTable
                Dim tPool As XmlDocument = CommunicationFactory.LoadObject("TEXTPOOL", cPool)
                If tPool IsNot Nothing Then
                    For Each tText As XmlElement In tPool.SelectNodes("/texts/text")
                        tTable.Rows.Add(tText.GetAttribute("key"), tText.GetAttribute("langu"), tText.InnerText)
                    Next
                End If
                Return tTable
            End Get
        End Property

        ''' <summary>The selected key after OK; "" on Cancel or without a connection.</summary>
        Public Shared Function MaintainBExTextpool(ByVal iOwner As Form) As String
            If Not CommunicationFactory.Connected Then
                wad.Message.MsgBox(WADR3Text.cIMPOSSIBLENOTCON)
                Return ""
            End If
            Using tDialog As New BExdlgTextpoolMaintenance
                If WADDialogStarter.ShowDialog(tDialog, iOwner) <> DialogResult.OK OrElse tDialog.grdTexts.CurrentRow Is Nothing Then Return ""
                Return CStr(CType(tDialog.grdTexts.CurrentRow.DataBoundItem, DataRowView)("KEY"))
            End Using
        End Function

        Private Sub New()
            Text = WADR3Text.WADText("226", "Maintain global texts in current language")
            ClientSize = New Size(520, 320)
            Controls.Add(grdTexts)
            mTexts.Columns("LANGU").ColumnMapping = MappingType.Hidden
            grdTexts.DataSource = New DataView(mTexts, "LANGU='" & WADStatics.CurrentISOLang & "'", "", DataViewRowState.CurrentRows)
            Dim btnOK As New Button With {.Name = "btnOK", .Text = WADR3Text.cOK, .DialogResult = DialogResult.OK, .Location = New Point(344, 8)}
            Dim btnCancel As New Button With {.Name = "btnCancel", .Text = WADR3Text.cCANCEL, .DialogResult = DialogResult.Cancel, .Location = New Point(430, 8)}
            Dim btnNew As New Button With {.Name = "btnNew", .Text = WADR3Text.WADText("900", "New"), .Location = New Point(8, 8)}
            AddHandler btnOK.Click, AddressOf btnOK_Click
            AddHandler btnNew.Click, AddressOf btnNew_Click
            Dim tBottom As New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
            tBottom.Controls.AddRange(New Control() {btnNew, btnOK, btnCancel})
            Controls.Add(tBottom)
            CancelButton = btnCancel
        End Sub

        ''' <summary>A new text in the logon language, its key and text to be typed.</summary>
        Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs)
            mTexts.Rows.Add("", WADStatics.CurrentISOLang, "")
            grdTexts.CurrentCell = grdTexts.Rows(grdTexts.Rows.Count - 1).Cells(0)
            grdTexts.BeginEdit(True)
        End Sub

        ''' <summary>Stores the pool, every language, as the server's TEXTPOOL object.</summary>
        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
            grdTexts.EndEdit()
            Dim tPool As New XmlDocument
            tPool.AppendChild(tPool.CreateElement("texts"))
            For Each tRow As DataRow In mTexts.Select("KEY <> ''")
                Dim tText As XmlElement = CType(tPool.DocumentElement.AppendChild(tPool.CreateElement("text")), XmlElement)
                tText.SetAttribute("key", CStr(tRow("KEY")))
                tText.SetAttribute("langu", CStr(tRow("LANGU")))
                tText.InnerText = If(TypeOf tRow("TEXT") Is String, CStr(tRow("TEXT")), "")
            Next
            CommunicationFactory.SaveObject("TEXTPOOL", cPool, tPool)
        End Sub

    End Class

End Namespace
