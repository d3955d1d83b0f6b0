Imports System.Xml
Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.wad.pageobjects

    ''' <summary>
    ''' The local texts of a template or reusable web item, kept in its XML as
    ''' &lt;bi:localtexts&gt;&lt;bi:localtext key="1" lang="E"&gt;text&lt;/bi:localtext&gt;...: per key ("1".."999")
    ''' one row per language (LANG the 1-character language key); KEY_N_TEXT is "key: text" on one line.
    ''' </summary>
    Public Class WADTmplLocalTexts
        Inherits DataSet

        Public Class LOCALTEXTDataTable
            Inherits DataTable
            Implements IEnumerable

            ''' <summary>The element whose bi:localtexts the table writes its rows to on every change; Nothing for a table of its own.</summary>
            Private mOwner As XmlElement

            Public Sub New()
                MyBase.New("LOCALTEXT")
                Columns.AddRange(New DataColumn() {New DataColumn("KEY"), New DataColumn("LANG"), New DataColumn("TEXT"), New DataColumn("KEY_N_TEXT")})
            End Sub

            ''' <summary>The texts of the element's bi:localtexts, bound to it: adding or changing a row rewrites them.</summary>
            Friend Shared Function BoundTo(ByVal iOwner As XmlElement) As LOCALTEXTDataTable
                Dim tTable As New LOCALTEXTDataTable
                For Each tText As XmlElement In iOwner.SelectNodes("bi:localtexts/bi:localtext", BINamespaceManager.xmlnsmgr)
                    tTable.AddLOCALTEXTRow(tText.GetAttribute("key"), tText.GetAttribute("lang"), tText.InnerText, tText.GetAttribute("key") & ": " & tText.InnerText.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " "))
                Next
                tTable.AcceptChanges()
                tTable.mOwner = iOwner
                Return tTable
            End Function

            Public Function AddLOCALTEXTRow(ByVal KEY As String, ByVal LANG As String, ByVal _TEXT As String, ByVal KEY_N_TEXT As String) As LOCALTEXTRow
                Return CType(Rows.Add(KEY, LANG, _TEXT, KEY_N_TEXT), LOCALTEXTRow)
            End Function

            Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
                Return Rows.GetEnumerator
            End Function

            Protected Overrides Function NewRowFromBuilder(ByVal iBuilder As DataRowBuilder) As DataRow
                Return New LOCALTEXTRow(iBuilder)
            End Function

            Protected Overrides Function GetRowType() As Type
                Return GetType(LOCALTEXTRow)
            End Function

            Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
                MyBase.OnRowChanged(e)
                If mOwner Is Nothing Then Return
                Dim tTexts As XmlElement = CType(mOwner.SelectSingleNode("bi:localtexts", BINamespaceManager.xmlnsmgr), XmlElement)
                If tTexts Is Nothing Then tTexts = CType(mOwner.AppendChild(mOwner.OwnerDocument.CreateElement("bi", "localtexts", BINamespaceManager.STR_NAMESPACE_BI)), XmlElement)
                tTexts.RemoveAll()
                For Each tRow As LOCALTEXTRow In Rows
                    Dim tText As XmlElement = CType(tTexts.AppendChild(mOwner.OwnerDocument.CreateElement("bi", "localtext", BINamespaceManager.STR_NAMESPACE_BI)), XmlElement)
                    tText.SetAttribute("key", tRow.KEY)
                    tText.SetAttribute("lang", tRow.LANG)
                    tText.InnerText = tRow._TEXT
                Next
            End Sub
        End Class

        Public Class LOCALTEXTRow
            Inherits DataRow

            Friend Sub New(ByVal iBuilder As DataRowBuilder)
                MyBase.New(iBuilder)
            End Sub

            Public Property KEY() As String
                Get
                    Return CStr(Me("KEY"))
                End Get
                Set(ByVal value As String)
                    Me("KEY") = value
                End Set
            End Property

            Public Property LANG() As String
                Get
                    Return CStr(Me("LANG"))
                End Get
                Set(ByVal value As String)
                    Me("LANG") = value
                End Set
            End Property

            Public Property _TEXT() As String
                Get
                    Return CStr(Me("TEXT"))
                End Get
                Set(ByVal value As String)
                    Me("TEXT") = value
                End Set
            End Property

            Public Property KEY_N_TEXT() As String
                Get
                    Return CStr(Me("KEY_N_TEXT"))
                End Get
                Set(ByVal value As String)
                    Me("KEY_N_TEXT") = value
                End Set
            End Property
        End Class

    End Class

    Partial Public Class WebTemplate
        ''' <summary>The template's local texts (the root element's bi:localtexts); changes to the table go into the template.</summary>
        Public ReadOnly Property TemplateTexts() As WADTmplLocalTexts.LOCALTEXTDataTable
            Get
                Return WADTmplLocalTexts.LOCALTEXTDataTable.BoundTo(mXML.DocumentElement)
            End Get
        End Property
    End Class

    Partial Public Class WebLibItem
        ''' <summary>The reusable item's local texts (its element's bi:localtexts); changes to the table go into the item.</summary>
        Public ReadOnly Property ItemTexts() As WADTmplLocalTexts.LOCALTEXTDataTable
            Get
                Return WADTmplLocalTexts.LOCALTEXTDataTable.BoundTo(Node)
            End Get
        End Property
    End Class

End Namespace
