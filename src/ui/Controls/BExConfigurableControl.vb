Imports System.Xml
Imports com.sap.bi.et.common.BExXMLServices
Imports com.sap.bi.et.wad.wadconst

Namespace Global.com.sap.bi.et.wad.ui.Controls

    ''' <summary>
    ''' The configurable pane: input fields built from a pane description and bound to the bi:param
    ''' values of a pattern. The description (tw:pane) lists the fields in their order:
    '''   &lt;tw:field name="TITLE" type="TEXT|CHECKBOX|CHOICE" CAPTION="Title"&gt;
    '''     &lt;tw:option value="KEY" CAPTION="Text" /&gt;  (the choices of a CHOICE)
    '''   &lt;/tw:field&gt;
    ''' A field edits the value of the bi:param of its name; a check box stores "X" or "".
    ''' </summary>
    Public Class BExConfigurableControl
        Inherits Forms.UserControl

        Private mInitValues As Hashtable
        Private mParams As New Dictionary(Of Control, XmlElement)

        ''' <summary>
        ''' Builds the fields of the pane, each below the one before, in place of the former ones.
        ''' iInitValues (field name to value) gives the value of a field whose parameter the pattern
        ''' lacks. The third argument is unused.
        ''' </summary>
        Public Sub CreateControls(ByVal iPaneNode As XmlElement, ByVal iInitValues As Hashtable, ByVal iReserved As Object)
            mInitValues = iInitValues
            mParams.Clear()
            While Controls.Count > 0
                Controls(0).Dispose()
            End While
            Dim tTop As Integer = 12
            For Each tField As XmlElement In iPaneNode.SelectNodes("tw:field", BINamespaceManager.xmlnsmgr)
                Dim tCaption As String = tField.GetAttribute("CAPTION")
                Dim tControl As Control
                Select Case tField.GetAttribute("type")
                    Case "CHECKBOX"
                        tControl = New Forms.CheckBox With {.Text = tCaption, .Location = New Point(12, tTop), .Width = 480}
                        AddHandler CType(tControl, CheckBox).CheckedChanged, AddressOf Field_Changed
                    Case "CHOICE"
                        Dim tCombo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Tag = New ArrayList}
                        For Each tOption As XmlElement In tField.SelectNodes("tw:option", BINamespaceManager.xmlnsmgr)
                            tCombo.Items.Add(tOption.GetAttribute("CAPTION"))
                            CType(tCombo.Tag, ArrayList).Add(tOption.GetAttribute("value"))
                        Next
                        AddHandler tCombo.SelectedIndexChanged, AddressOf Field_Changed
                        tControl = tCombo
                    Case Else
                        tControl = New Forms.TextBox
                        AddHandler tControl.TextChanged, AddressOf Field_Changed
                End Select
                If Not TypeOf tControl Is CheckBox Then
                    Controls.Add(New Forms.Label With {.Text = tCaption, .Location = New Point(12, tTop + 3), .Width = 170})
                    tControl.Location = New Point(190, tTop)
                    tControl.Width = 300
                End If
                tControl.Name = tField.GetAttribute("name")
                tControl.TabIndex = mParams.Count
                Controls.Add(tControl)
                mParams.Add(tControl, Nothing)
                tTop += 30
            Next
        End Sub

        ''' <summary>
        ''' Binds each field to the bi:param of its name below iDataNode and shows its value. A
        ''' parameter the pattern lacks is added to its bi:pattern. An edit is written back as it is
        ''' made; ValidateInput writes all values. The third argument is unused.
        ''' </summary>
        Public Sub InitData(ByVal iDataNode As XmlElement, ByVal iNsMgr As XmlNamespaceManager, ByVal iReserved As Boolean)
            For Each tField As Control In New List(Of Control)(mParams.Keys)
                Dim tParam As XmlElement = CType(iDataNode.SelectSingleNode(".//bi:param[@name='" & tField.Name & "']", iNsMgr), XmlElement)
                If tParam Is Nothing Then
                    tParam = iDataNode.OwnerDocument.CreateElement("bi", "param", BINamespaceManager.STR_NAMESPACE_BI)
                    tParam.SetAttribute("name", tField.Name)
                    tParam.SetAttribute("value", If(CStr(mInitValues(tField.Name)), ""))
                    Dim tPattern As XmlNode = If(iDataNode.SelectSingleNode("descendant-or-self::bi:pattern", iNsMgr), iDataNode)
                    tPattern.AppendChild(tParam)
                End If
                If TypeOf tField Is CheckBox Then
                    CType(tField, CheckBox).Checked = BExXMLShared.ParseAttrBoolVal(tParam, "value", False)
                ElseIf TypeOf tField Is ComboBox Then
                    CType(tField, ComboBox).SelectedIndex = CType(tField.Tag, ArrayList).IndexOf(tParam.GetAttribute("value"))
                Else
                    tField.Text = tParam.GetAttribute("value")
                End If
                mParams(tField) = tParam
            Next
        End Sub

        ''' <summary>Writes the values of all fields to their parameters.</summary>
        Public Sub ValidateInput()
            For Each tField As Control In mParams.Keys
                Commit(tField)
            Next
        End Sub

        Private Sub Field_Changed(ByVal iSender As Object, ByVal iArgs As EventArgs)
            Commit(CType(iSender, Control))
        End Sub

        ''' <summary>Writes the value of a bound field to its parameter; a change is announced on the template's document.</summary>
        Private Sub Commit(ByVal iField As Control)
            Dim tParam As XmlElement = mParams(iField)
            Dim tValue As String = iField.Text
            If TypeOf iField Is CheckBox Then
                tValue = If(CType(iField, CheckBox).Checked, "X", "")
            ElseIf TypeOf iField Is ComboBox Then
                tValue = If(CType(iField, ComboBox).SelectedIndex < 0, "", CStr(CType(iField.Tag, ArrayList)(CType(iField, ComboBox).SelectedIndex)))
            End If
            If tParam Is Nothing OrElse tParam.GetAttribute("value") = tValue Then Return
            tParam.SetAttribute("value", tValue)
            If TypeOf tParam.OwnerDocument Is BExXMLDoc Then CType(tParam.OwnerDocument, BExXMLDoc).RaiseAfterChange()
        End Sub

    End Class

End Namespace
