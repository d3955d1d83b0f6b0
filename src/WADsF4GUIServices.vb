' Provides the value-help (F4) and open-dialog entry points that web template editors call so the
' user can pick or edit a parameter value. Each public F4Service function takes the current value
' and an owner form, using the main window when the form is Nothing. It then opens a backend open
' dialog, a value-help list or an item editor, and returns the new value, or the old value on
' cancel or error. F4ServiceParam is the central dispatcher: an argument flag, parameter metadata
' and an optional F4 override decide which editor runs. Several paths wrap an editor call in
' injectLargeData and extractLargeData, and raise item-updated events so the property grid and
' parent dialog refresh.
Imports System.Xml
Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.appl
Imports com.sap.bi.et.common.BExControls
Imports com.sap.bi.et.common.BExObjects
Imports com.sap.bi.et.BExOpenSaveServices
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.hosted
Imports com.sap.bi.et.wad.mapcontrolhost
''' <summary>
''' Every member is Shared, so the class works as a static service module; its only state is the
''' shared host fields below, set up once when the type is first used.
''' </summary>
Public Class WADsF4GUIServices

#Region "Globals"


    ''' <summary>
    ''' Item types whose editing is handed to a hosted custom dialog. isCustomDialogItem tests
    ''' membership with an exact, case-sensitive string match. MAP_ITEM is not listed, which matches
    ''' the map branch of CallCustomItemDialog that never opens an editor.
    ''' </summary>
    Private Shared sCUSTOM_DIALOG_ITEMS() As String = {"CHART_ITEM", "REPORT_ITEM"}
    ''' <summary>
    ''' Hosted editor interfaces for chart, map and report items. Each is obtained once during type
    ''' initialization and shared by every call. CallCustomItemDialog and the CC branch of
    ''' F4ServiceParam use IChart, and the REPORT_ITEM case uses IRID.
    ''' </summary>
    Public Shared IChart As IWADHostedForm = chartcontrolhost.WADChartControlHost.obtainInterface()
    Public Shared IMap As IWADHostedForm = WADHostFactory.obtainInterface()
    Public Shared IRID As IWADHostedForm = rdcontrolhost.WADHostFactory.obtainInterface()
    ''' <summary>
    ''' A single services provider instance, handed to every MaintainItem call on the hosted forms.
    ''' </summary>
    Public Shared IHostServiceProvider As IWADHostServicesProvider = New WADHostServiceProviderImpl()

#End Region

#Region "Object Instance Handling"
    ''' <summary>
    ''' Opens the query dialog owned by the main window. QN and CN are ByRef so the dialog can write
    ''' the chosen query and cube back into the caller's variables. F4ServiceQueryAndCube depends on
    ''' that write-back, and the Boolean tells whether a selection was made.
    ''' </summary>
    Public Shared Function OpenQuery(ByRef QN As String, ByRef CN As String) As Boolean

        Return WADBackend.WADOSDialogues.OpenQuery(QN, CN, BExWindowController.MainForm)

    End Function
    ''' <summary>
    ''' Opens the VIEW picker seeded with the instance's current value. On success OpenSimpleObject
    ''' has already stored value and text on the instance, so the caller only checks the Boolean.
    ''' </summary>
    Public Shared Function OpenView(ByVal iNode As WADServices.WADcParameterInstance) As Boolean
        Return OpenSimpleObject(BExObjectType.VIEW, iNode)
    End Function
    ''' <summary>
    ''' Same pattern as the instance overload of OpenView, for the TEMPL object type; the SO
    ''' open-dialog case of F4ServiceParam uses it.
    ''' </summary>
    Public Shared Function OpenFilter(ByVal iNode As WADServices.WADcParameterInstance) As Boolean
        Return OpenSimpleObject(BExObjectType.TEMPL, iNode)
    End Function
    ''' <summary>
    ''' String overload: the chosen view name is written back into VN, and the dialog's message
    ''' output stays local.
    ''' </summary>
    Public Shared Function OpenView(ByRef VN As String) As Boolean
        Dim message As String
        Return WADBackend.WADOSDialogues.OpenView(VN, message, BExWindowController.MainForm)
    End Function
    ''' <summary>
    ''' Two-argument overload, used by the HT case of the F4:PARAM branch; aTN carries the current
    ''' template name in and the chosen one out.
    ''' </summary>
    Public Shared Function OpenTemplate(ByRef aTN As String, ByRef aMessage As String) As Boolean
        Return WADBackend.WADOSDialogues.OpenTemplate(aTN, aMessage, BExWindowController.MainForm)
    End Function
    ''' <summary>
    ''' Goes through the generic OpenSimpleObject for web templates, so the template text also comes
    ''' back, in aTText.
    ''' </summary>
    Public Shared Function OpenTemplate(ByRef aTN As String, ByRef aTText As String, ByRef aMessage As String) As Boolean
        Return WADBackend.WADOSDialogues.OpenSimpleObject(BExObjectType.WEBTEMPLT, aTN, aTText, BExWindowController.MainForm)
    End Function
    Public Shared Function OpenFilter(ByRef aTN As String, ByRef aTText As String, ByRef aMessage As String) As Boolean
        Return WADBackend.WADOSDialogues.OpenTemplate(aTN, aMessage, BExWindowController.MainForm)
    End Function


#End Region

#Region "F4 Services - Obsolete!!!"
    ''' <summary>
    ''' Lets the user pick a web template and returns its technical name. Cancel (a Nothing result)
    ''' or any exception returns iOldValue unchanged. The dialog is owned by the main window,
    ''' whatever iDlg holds.
    ''' </summary>
    Public Shared Function F4ServiceWebTemplate(ByVal iOldValue As String, ByVal iDlg As System.Windows.Forms.Form) As String
        Try
            Dim rc As OSOpenResult = WADBackend.WADOSDialogues.OpenObject(BExWindowController.MainForm, BExObjectType.WEBTEMPLT)
            If rc Is Nothing Then
                Return iOldValue
            End If
            Return rc.SelectedObjectInfo.ObjTechName
        Catch ex As Exception
            Log.Trace.Exception(ex)
            Return iOldValue
        End Try
    End Function
#End Region

#Region "F4 Services - MIME Items and the like"
    ''' <summary>
    ''' Returns a reusable web item in the form "type:techname". The old value is expected in the
    ''' same colon form, and a value with more or fewer than two parts is only logged before
    ''' processing continues. Cancel, an empty selection or an exception keeps iOldValue.
    ''' </summary>
    Public Shared Function F4ServiceReusableWebItem(ByVal iOldValue As String, ByVal iDlg As System.Windows.Forms.Form) As String
        Try
            Dim strTmp As String
            Dim strAry As String()
            Dim strObjectType As String

            If iOldValue.IndexOf(":") > -1 Then
                Dim iPosColon As Integer = iOldValue.IndexOf(":")
                strAry = iOldValue.Split(":")
                If strAry.Length >= 2 Then
                    If strAry.Length > 2 Then
                        Log.Trace.Fail("Split Value Length > 2")
                    End If
                    strTmp = strAry.GetValue(1)

                Else
                    Log.Trace.Fail("Split Value Length < 2")
                End If
            End If

            ' Checked before any dialog opens: without a backend connection the marker
            ' NOT:CONNECTED is returned instead of a value, so callers must recognise that string.
            If Communication.CommunicationFactory.Connected = False Then Return "NOT:CONNECTED"


            Dim rcType As OSOpenResult = WADBackend.WADOSDialogues.OpenObject(BExWindowController.MainForm, BExObjectType.WEBITEM)


            ' A Nothing result means the user closed the dialog without choosing, so the old value
            ' stays.
            If rcType Is Nothing Then
                Return iOldValue
            End If

            strObjectType = rcType.SelectedObjectInfo.ObjTechName

            ' An empty or Nothing technical name also keeps the old value.
            If strObjectType IsNot Nothing AndAlso strObjectType <> String.Empty Then

                'HERE WE KNOW THE OBJECT EXISTS
                If pageobjects.WebLibItemFactory.FindWebLibItemByTechName(strObjectType) Is Nothing Then
                    ' The item is loaded from the backend into the web library factory only when
                    ' it is not cached yet, so that the lookup that follows can find it; the
                    ' literal arguments are passed as they stand.
                    WADBackend.WADBackendTemplateServices.LoadWebLibItem(strObjectType, "S", True)
                End If

                ' The factory supplies the item type for the prefix; for example, type X and
                ' technical name MYITEM give "X:MYITEM".
                If pageobjects.WebLibItemFactory.FindWebLibItemByTechName(strObjectType) IsNot Nothing Then
                    Return pageobjects.WebLibItemFactory.FindWebLibItemByTechName(strObjectType).Type + ":" + strObjectType
                Else
                    Log.Trace.Fail("Item not in factory")
                End If

            Else
                Return iOldValue
            End If
        Catch ex As Exception
            Log.Trace.Exception(ex)
            Return iOldValue
        End Try
    End Function
#End Region

#Region "F4 Services - Planning"
    ''' <summary>
    ''' Picks a planning function and returns its technical name; cancel or an exception keeps
    ''' iOldValue. The dialog is owned by the main window, whatever iDlg holds.
    ''' </summary>
    Public Shared Function F4ServicePlanningFunction(ByVal iOldValue As String, ByVal iDlg As System.Windows.Forms.Form) As String
        Try
            Dim rc As OSOpenResult = WADBackend.WADOSDialogues.OpenObject(BExWindowController.MainForm, BExObjectType.PLANFUNC)
            If rc Is Nothing Then
                Return iOldValue
            End If
            Return rc.SelectedObjectInfo.ObjTechName
        Catch ex As Exception
            Log.Trace.Exception(ex)
            Return iOldValue
        End Try
    End Function
    ''' <summary>
    ''' Same as F4ServicePlanningFunction, but for planning sequences, and here the supplied form
    ''' owns the dialog, with the main window as fallback.
    ''' </summary>
    Public Shared Function F4ServicePlanningSequence(ByVal iOldValue As String, ByVal iDlg As System.Windows.Forms.Form) As String
        Try
            If IsNothing(iDlg) Then
                iDlg = BExWindowController.MainForm
            End If
            Dim rc As OSOpenResult = WADBackend.WADOSDialogues.OpenObject(iDlg, BExObjectType.PLANSEQ)
            If rc Is Nothing Then
                Return iOldValue
            End If
            Return rc.SelectedObjectInfo.ObjTechName
        Catch ex As Exception
            Log.Trace.Exception(ex)
            Return iOldValue
        End Try
    End Function
#End Region


#Region "F4 Services - Text Style Elements and Attributes"
    ''' <summary>
    ''' Edits a text reference held as "program:key". The pair is wrapped in a bi:text element that
    ''' is handed to the BI text dialog, and the result is read back from that string's program and
    ''' key attributes. Parse or structure failures return the fixed markers EXCEPTION:000,
    ''' NOTHING:000 or NOTHING:001 rather than the old value. A cancelled dialog or an exception
    ''' outside the inner Try keeps iOldValue.
    ''' </summary>
    Public Shared Function F4ServiceDescription(ByVal iOldValue As String, ByVal iDlg As System.Windows.Forms.Form) As String
        Try
            Dim bicProg As String = ""
            Dim bicKey As String = ""
            Dim strBIXML As String
            If iOldValue.IndexOf(":") > -1 Then
                Dim iPosColon As Integer = iOldValue.IndexOf(":")
                Dim strAry As String() = iOldValue.Split(":")
                If strAry.Length >= 2 Then
                    If strAry.Length > 2 Then
                        Log.Trace.Fail("Split Value Length > 2")
                    End If
                    bicProg = strAry.GetValue(0)
                    bicKey = strAry.GetValue(1)
                Else
                    Log.Trace.Fail("Split Value Length < 2")
                End If
            End If
            ' Builds the element the dialog edits: "P1:K1" gives program="P1" key="K1", and a
            ' value without a colon leaves both attributes empty.
            strBIXML = "<bi:text xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" program=""" & bicProg & """ key=""" & bicKey & """></bi:text>"

            If IsNothing(iDlg) Then
                iDlg = BExWindowController.MainForm
            End If

            ' A False return from the dialog counts as cancel and keeps the old value.
            If Not WADdlgBIText.Run(Nothing, strBIXML, iDlg, True) Then
                Return iOldValue
            End If

            Dim xmlDoc As New BExXMLServices.BExXMLDoc
            Try
                ' strBIXML is parsed as it stands after the dialog; a parse failure returns the
                ' marker EXCEPTION:000.
                xmlDoc.LoadXml(strBIXML)
            Catch ex As Exception
                Log.Debug.Fail("NOXML")
                Return "EXCEPTION:000"
            End Try
            If xmlDoc Is Nothing Then
                Log.Debug.Fail("NOXML")
                Return "NOTHING:000"
            End If

            If xmlDoc.FirstChild Is Nothing Then
                Log.Debug.Fail("NOXML")
                Return "NOTHING:001"
            End If

            Dim textElem As XmlElement
            ' The first child of the parsed document is taken as the bi:text element.
            textElem = xmlDoc.FirstChild
            ' A missing attribute becomes an empty string, so the result keeps the program:key
            ' shape even when the element lacks one or both.
            If textElem.HasAttribute("program") Then
                bicProg = textElem.GetAttribute("program")
            Else
                Log.Debug.Fail("Attribute program does not exist")
                bicProg = ""
            End If
            If textElem.HasAttribute("key") Then
                bicKey = textElem.GetAttribute("key")
            Else
                Log.Debug.Fail("Attribute key does not exist")
                bicKey = ""
            End If
            ' For example, program P1 and key K1 give "P1:K1"; if both attributes are missing the
            ' result is ":".
            Return bicProg & ":" & bicKey
        Catch ex As Exception
            Log.Trace.Exception(ex)
            Return iOldValue
        End Try
    End Function

#End Region


    ''' <summary>
    ''' Offers a value help for a characteristic. The old value must have the shape
    ''' "provider:prefix:suffix". A value without a colon is returned unchanged, and one with fewer
    ''' than three parts leaves all three pieces empty. A query data provider named DP and a
    ''' dropdown item bound to it are built as context, so the shared value-help provider can
    ''' compute the list that the selection dialog then shows.
    ''' </summary>
    Public Shared Function F4ServiceCharacteristic(ByVal iOldValue As String, ByVal iDlg As System.Windows.Forms.Form) As String

        Dim infoprovider As String = ""
        Dim prefix As String = ""
        Dim suffix As String = ""

        If iOldValue.IndexOf(":") > -1 Then
            Dim iPosColon As Integer = iOldValue.IndexOf(":")
            Dim strAry As String() = iOldValue.Split(":")
            If strAry.Length >= 3 Then
                If strAry.Length > 3 Then
                    Log.Trace.Fail("Split Value Length > 3")
                End If
                ' For example, "C1:P:S" sets infoprovider C1, prefix P and suffix S; parts beyond
                ' the third are logged and ignored.
                infoprovider = strAry.GetValue(0)
                prefix = strAry.GetValue(1)
                suffix = strAry.GetValue(2)
            Else
                Log.Trace.Fail("Split Value Length < 2")
            End If
        Else
            Log.Trace.Fail("no op")
            Return iOldValue
        End If

        ' Key name of the result set that the value-help provider fills.
        Dim NodeID As String = "CHARACTERISTIC"

        Dim parameters As New com.sap.bi.et.Communication.RRXWS.RSWEBPUB_T_PARAMETER
        Dim parameter As com.sap.bi.et.Communication.RRXWS.RSWEBPUB_S_PARAMETER
        ' One request parameter, ATR_NAME=CHARACTERISTIC, is sent with the value-help call.
        parameter = parameters.CreateNewRow
        parameter.PARAMETER = "ATR_NAME"
        parameter.VALUE = "CHARACTERISTIC"
        parameters.Add(parameter)

        ' Describes the parameter being helped: CHARACTERISTIC of a DROPDOWN_ITEM, typed as a
        ' technical name with plain F4 help, so the provider treats it like that item's own field.
        Dim metadataItem As com.sap.bi.et.Communication.RRXWS.RSZWMD_X_ITEMPARAM
        metadataItem = New com.sap.bi.et.Communication.RRXWS.RSZWMD_X_ITEMPARAM
        metadataItem.MDITEMNAME = "DROPDOWN_ITEM"
        metadataItem.GROUPNAME = "ITE"
        metadataItem.NAMESPACEPREFIX = "BI"
        metadataItem.PARAMNAME = "CHARACTERISTIC"
        metadataItem.PARAMTYPE = "TECHNAME"
        metadataItem.PARAMCAT = "AT"
        metadataItem.F4TYPE = "F4"

        Dim ContextDoc As New BExXMLServices.BExXMLDoc
        Try
            ' The context document holds a single data provider DP, whose INITIAL_STATE choice is
            ' the infoprovider with the prefix as its value. A parse failure is only traced, and
            ' the empty document is passed on.
            ContextDoc.LoadXml("<bi:bisp " & BINamespaceManager.standardnmsdeclaration & " >" & _
            "<bi:data_provider name=""DP"" type=""QUERY_VIEW_DATA_PROVIDER"" >" & _
            "<bi:param name=""INITIAL_STATE"" type=""CHOICE"" value=""" & infoprovider & """>" & _
            "<bi:param name=""" & infoprovider & """ value=""" & prefix & """ text=""Type"" />" & _
            "</bi:param>" & _
            "</bi:data_provider>" & _
            "</bi:bisp>")

        Catch ex As Exception
            Log.Trace.Exception(ex)
        End Try


        Dim NodeDoc As New BExXMLServices.BExXMLDoc
        Try
            ' The item's DATA_PROVIDER_REF names DP, which ties this node to the provider in
            ' ContextDoc; a parse failure is only traced.
            NodeDoc.LoadXml( _
                "<bi:item " & BINamespaceManager.standardnmsdeclaration & " type=""DROPDOWN_ITEM"" name=""DI"" >" & _
                "<bi:param name=""DATA_BINDING_TYPE"" type=""CHOICE"" value=""CHARACTERISTIC_SELECTION"">" & _
                "<bi:param name=""CHARACTERISTIC_SELECTION"" type=""COMPOSITE"">" & _
                "<bi:param name=""DATA_PROVIDER_REF"" value=""DP"" />" & _
                "</bi:param>" & _
                "</bi:param>" & _
                "</bi:item>")

        Catch ex As Exception
            Log.Trace.Exception(ex)
        End Try


        ' Path of the helped parameter inside NodeDoc: the DATA_BINDING_TYPE and
        ' CHARACTERISTIC_SELECTION params built above, plus the CHARACTERISTIC leaf.
        Dim propGridPath As String = "DATA_BINDING_TYPE/CHARACTERISTIC_SELECTION/CHARACTERISTIC"

        Dim optionMgr As New com.sap.bi.et.Communication.RRXWS.RSWEBPUB_T_ATR_F4

        Dim ReturnSet As New WADServices.WADKeyValueSet(NodeID)
        ' The empty set goes in and is replaced by the returned one, so the dialog lists whatever
        ' the provider computed.
        ReturnSet = WADServices.WADF4HelpProvider.GetValueHelps(parameters, metadataItem, ContextDoc, NodeDoc, propGridPath, optionMgr, ReturnSet)

        Dim dlgValueHelpSelect As New WADdlgValueHelpSelect
        dlgValueHelpSelect.PredefinedResultSet = ReturnSet
        ' The dialog shows this precomputed set instead of running its own lookup.
        dlgValueHelpSelect.UsePredefinedResultSet = True

        If IsNothing(iDlg) Then iDlg = BExWindowController.MainForm

        Dim rc As DialogResult = WADDialogStarter.ShowDialog(dlgValueHelpSelect, iDlg)
        If rc = Windows.Forms.DialogResult.OK Then
            Return dlgValueHelpSelect.OutputValue
        Else
            ' On cancel only the suffix part of the old value is returned, not the whole string.
            Return suffix
        End If
    End Function


    ''' <summary>
    ''' Edits a web item held as an HTML-escaped XML string. The text is unescaped, given the BI
    ''' namespace when it lacks one, checked as a BI subtree, wrapped in a fragment root, canonized
    ''' and edited in place by the item maintenance dialog. It is then cleansed and escaped again
    ''' with the namespace declaration stripped, so the output has the same shape as the input. Any
    ''' failure or cancel returns iOldValue.
    ''' </summary>
    Public Shared Function F4DialogReturnItemProperty(ByVal iOldValue As String, ByVal iDlg As System.Windows.Forms.Form) As String
        Try

            Dim strInput As String = EscapingServices.HTMLDecode(iOldValue)
            ' Without this declaration the bi: prefix is unbound and LoadXml rejects the text;
            ' Replace adds it to every "<bi:item" opening tag.
            If strInput.IndexOf("xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""") = -1 Then
                strInput = strInput.Replace("<bi:item", "<bi:item xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""")
            End If

            If Not WADServices.WADsBIXDoc.isBIXMLSubTree(strInput) Then
                Return iOldValue
            Else
                Dim vXMLDOC As New BExXMLServices.BExXMLDoc
                Try
                    vXMLDOC.LoadXml(strInput)
                Catch ex As Exception
                    Log.Debug.Exception(ex)
                    Return iOldValue
                End Try

                ' Paired with injectLargeData further down: extraction happens before the fragment
                ' is built, and injection happens after editing and cleansing.
                pageobjects.WADsLargeData.extractLargeData(vXMLDOC)


                Dim vDoc As XmlDocument

                ' Wraps the item under a root whose local name is asserted to be fragment; a
                ' Nothing result keeps the old value.
                vDoc = WADServices.WADsBIXDoc.MakeBIXMLFragmentRootXMLDocument(vXMLDOC.OuterXml)
                If vDoc Is Nothing Then
                    Return iOldValue
                End If
                vDoc = WADServices.WADsBIXDoc.Canonize(vDoc)


                Log.Debug.Assert(vDoc.DocumentElement.LocalName = "fragment", "No information provided")
                Log.Debug.Assert(vDoc.DocumentElement.FirstChild IsNot Nothing, "No information provided")

                Dim vNode As XmlNode
                Dim vOwnerDoc As New XmlDocument
                vNode = vDoc.DocumentElement
                ' The fragment is imported deeply into a fresh document, so the dialog edits a
                ' copy that is independent of vDoc.
                vNode = vOwnerDoc.ImportNode(vNode, True)

                Log.Debug.Assert(vNode.NodeType = XmlNodeType.Element, "No information provided")
                Dim vFragment As XmlElement = vNode
                Log.Debug.Assert(vFragment.FirstChild.NodeType = XmlNodeType.Element, "No information provided")
                Dim vItemnode As XmlElement = vFragment.FirstChild
                ' Only item roots are edited. Command, data_provider and other roots are logged,
                ' then pass unchanged through the cleansing and output steps.
                Select Case vItemnode.LocalName
                    Case "item"
                        ' MaintainItem edits vItemnode inside vFragment; False means cancel and
                        ' the old value is kept.
                        If WADdlgMaintainMItem.MaintainItem(vFragment, vItemnode, Nothing) = False Then
                            Return iOldValue
                        End If

                    Case "command"
                        Log.Trace.Fail("NI")

                    Case "data_provider"
                        Log.Trace.Fail("NI")

                    Case Else
                        Log.Trace.Fail("Funny local name! " & vItemnode.LocalName)

                End Select

                ' Achtung - Cleansing der Knoten
                WADServices.WADsPrepareParameterSet.CleanseParameterSet(vFragment.FirstChild)
                Dim iNewDoc As New BExXMLServices.BExXMLDoc
                ' The cleansed first child is reparsed into its own document, so large-data
                ' injection and the output see the item alone, without the fragment root.
                iNewDoc.LoadXml(vFragment.FirstChild.OuterXml)
                pageobjects.WADsLargeData.injectLargeData(iNewDoc)
                ' Undoes the input preparation in reverse order: the namespace declaration is
                ' stripped first, then the text is HTML-escaped.
                Return EscapingServices.HTMLEncode(WADServices.WADsBIXDoc.StripBINSPDeclaration(iNewDoc.OuterXml))

            End If

        Catch ex As Exception
            Log.Trace.Exception(ex)
            Return iOldValue
        End Try

    End Function

    ''' <summary>
    ''' this reuses the MVCE IF
    ''' </summary>
    ''' <param name="iOldValue"></param>
    ''' <param name="iDlg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function F4DialogReturnItemPropertyChild(ByVal iOldValue As String, ByVal iDlg As System.Windows.Forms.Form) As String

        ' Pattern-wizard variant of F4DialogReturnItemProperty: the input is a bi:patternparam
        ' element rather than an escaped bi:item, and it is neither HTML-decoded nor encoded. The
        ' tags are renamed to bi:item and bi:param and go through the same parse, fragment,
        ' maintain and cleanse steps. Standard alignments are then applied and commands removed,
        ' and the names are turned back into bi:patternparam.
        Try


            Dim strInput As String = iOldValue


            If strInput.StartsWith("<bi:patternparam") Then

                ' Swaps the opening tag name and keeps the attributes, so "<bi:patternparam
                ' name="X">" becomes "<bi:item name="X">"; any other start is only logged.
                strInput = "<bi:item" & strInput.Substring("<bi:patternparam".Length)

            Else
                Log.Trace.Fail("not allowed input")
            End If


            ' The closing tag is swapped the same way. An element ending in "/>" needs no change,
            ' and any other ending is only logged.
            If strInput.EndsWith("</bi:patternparam>") Then

                strInput = strInput.Substring(0, strInput.Length - "</bi:patternparam>".Length) & "</bi:item>"

            ElseIf strInput.EndsWith("/>") Then

            Else
                Log.Trace.Fail("not allowed input")
            End If

            ' Nested pattern parameters become ordinary bi:param elements, so the item dialog and
            ' the cleanse step see standard parameters.
            strInput = strInput.Replace("bi:patternparam", "bi:param")




            ' Same namespace insertion as in F4DialogReturnItemProperty, needed so the renamed
            ' bi:item parses.
            If strInput.IndexOf("xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""") = -1 Then
                strInput = strInput.Replace("<bi:item", "<bi:item xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp""")
            End If


            If Not WADServices.WADsBIXDoc.isBIXMLSubTree(strInput) Then
                Return iOldValue
            Else
                Dim vXMLDOC As New BExXMLServices.BExXMLDoc
                Try
                    vXMLDOC.LoadXml(strInput)
                Catch ex As Exception
                    Log.Debug.Exception(ex)
                    Return iOldValue
                End Try

                pageobjects.WADsLargeData.extractLargeData(vXMLDOC)


                Dim vDoc As XmlDocument

                ' From here on the steps match F4DialogReturnItemProperty up to cleansing:
                ' fragment wrap, canonize, deep import, and editing of item roots only.
                vDoc = WADServices.WADsBIXDoc.MakeBIXMLFragmentRootXMLDocument(vXMLDOC.OuterXml)
                If vDoc Is Nothing Then
                    Return iOldValue
                End If
                vDoc = WADServices.WADsBIXDoc.Canonize(vDoc)


                Log.Debug.Assert(vDoc.DocumentElement.LocalName = "fragment", "No information provided")
                Log.Debug.Assert(vDoc.DocumentElement.FirstChild IsNot Nothing, "No information provided")

                Dim vNode As XmlNode
                Dim vOwnerDoc As New XmlDocument
                vNode = vDoc.DocumentElement
                vNode = vOwnerDoc.ImportNode(vNode, True)

                Log.Debug.Assert(vNode.NodeType = XmlNodeType.Element, "No information provided")
                Dim vFragment As XmlElement = vNode
                Log.Debug.Assert(vFragment.FirstChild.NodeType = XmlNodeType.Element, "No information provided")
                Dim vItemnode As XmlElement = vFragment.FirstChild
                Select Case vItemnode.LocalName
                    Case "item"
                        If WADdlgMaintainMItem.MaintainItem(vFragment, vItemnode, Nothing) = False Then
                            Return iOldValue
                        End If

                    Case "command"
                        Log.Trace.Fail("NI")

                    Case "data_provider"
                        Log.Trace.Fail("NI")

                    Case Else
                        Log.Trace.Fail("Funny local name! " & vItemnode.LocalName)

                End Select

                ' Achtung - Cleansing der Knoten
                WADServices.WADsPrepareParameterSet.CleanseParameterSet(vFragment.FirstChild)
                Dim iNewDoc As New BExXMLServices.BExXMLDoc
                iNewDoc.LoadXml(vFragment.FirstChild.OuterXml)

                'bei Heremdeinsprung: Ausrichtungen standardmäßig anpassen
                ' macht nur Sinn, da ich kein Crossed-IF hier habe
                Call WADServices.WADcBIxDocMetadataAwareServices.StandardAlignments(iNewDoc)

                ' Large data is injected after the alignments are set, mirroring the extraction
                ' done before editing.
                pageobjects.WADsLargeData.injectLargeData(iNewDoc)

                '' Kommandos filtern!
                Dim lstCommands As XmlNodeList = iNewDoc.SelectNodes("//bi:command", wadconst.BINamespaceManager.xmlnsmgr)
                ' Commands cannot be defined in pattern mode. When any bi:command exists anywhere
                ' in the item, the user is warned once and each command node is removed from its
                ' parent.
                If lstCommands.Count > 0 Then
                    Message.Warning(wadconst.WADR3Text.WADText("X61", "Pattern Wizard"), wadconst.WADR3Text.WADText("X62", "Defining of commands in Pattern Wizard is not supported") & ". " & _
                                  wadconst.WADR3Text.WADText("X63", "All command definitions will be removed") & "." & vbCrLf & _
                                  wadconst.WADR3Text.WADText("X64", "Use the full mode for defining Web Templates with commands") & ".")

                    For Each ncommand As XmlNode In lstCommands
                        ncommand.ParentNode.RemoveChild(ncommand)
                    Next
                End If


                ' A plain text replacement on the whole string turns every bi:param and bi:item
                ' name, in opening and closing tags, into bi:patternparam.
                Return iNewDoc.OuterXml.Replace("bi:param", "bi:patternparam").Replace("bi:item", "bi:patternparam")

            End If

        Catch ex As Exception
            Log.Trace.Exception(ex)
            Return iOldValue
        End Try
    End Function
    ''' <summary>
    ''' Takes {query, cube} and returns the pair chosen in the query dialog, or the original array
    ''' on cancel; iDlg is not used.
    ''' </summary>
    Public Shared Function F4ServiceQueryAndCube(ByVal iOld() As Object, ByVal iDlg As System.Windows.Forms.Form) As Object()
        Dim qn As String = iOld(0)
        Dim cn As String = iOld(1)

        If OpenQuery(qn, cn) Then
            Return New Object() {qn, cn}
        Else
            Return iOld
        End If
    End Function
    Public Shared Function F4ServiceQueryView(ByVal iOldQV As String, ByVal iDlg As System.Windows.Forms.Form) As String
        ' The old view is copied into a local, so on cancel the untouched parameter can be
        ' returned.
        Dim qv As String = iOldQV
        If OpenView(qv) Then
            Return qv
        Else
            Return iOldQV
        End If
    End Function
    ''' <summary>
    ''' Lists the data providers of the current template; returns the name chosen, iOldValue on cancel.
    ''' </summary>
    Public Shared Function F4ServiceDataProvider(ByVal iOldValue As String, ByVal iDlg As System.Windows.Forms.Form) As String
        Dim lDataProviders As New WADServices.WADKeyValueSet("DATA_PROVIDER")
        ' Each bi:data_provider in the current template's BI XML adds its name as key and its type
        ' as text, for example DP with QUERY_VIEW_DATA_PROVIDER.
        For Each lDP As XmlElement In pageobjects.WebTemplateFactory.CurTemplate.CurrentBIXML.SelectNodes("//bi:data_provider", wadconst.BINamespaceManager.xmlnsmgr)
            lDataProviders.AddKeyText(lDP.GetAttribute("name"), lDP.GetAttribute("type"))
        Next
        Dim dlgValueHelpSelect As New WADdlgValueHelpSelect
        dlgValueHelpSelect.PredefinedResultSet = lDataProviders
        dlgValueHelpSelect.UsePredefinedResultSet = True
        If IsNothing(iDlg) Then iDlg = BExWindowController.MainForm
        If WADDialogStarter.ShowDialog(dlgValueHelpSelect, iDlg) = Windows.Forms.DialogResult.OK Then
            Return dlgValueHelpSelect.OutputValue
        Else
            Return iOldValue
        End If
    End Function
    ''' <summary>
    ''' Edits a command sequence in place. iOld holds {context document, reference element}, and on
    ''' success the array {True, refNode} carries the element the dialog changed.
    ''' </summary>
    Public Shared Function F4ServiceCommand(ByVal iOld() As Object, ByVal iDlg As System.Windows.Forms.Form) As Object()

        Dim ContextDoc As XmlDocument = iOld(0)
        Dim refNode As XmlElement = iOld(1)
        If iDlg Is Nothing Then
            iDlg = BExWindowController.MainForm
        End If


        Dim rc As Boolean = WADdlgCommandSequence.RunWithDoc(ContextDoc, refNode, iDlg)


        If rc Then
            Return New Object() {True, refNode}

        End If

    End Function
    ''' <summary>
    ''' Parses the command XML and imports it into the current template's BI XML, so the dialog sees
    ''' the element in that document's context; ImportNode copies it without adding it to the tree.
    ''' Invalid XML or cancel returns Nothing.
    ''' </summary>
    Public Shared Function F4ServiceCommandAttribute(ByVal iValue As String, ByVal iDlg As System.Windows.Forms.Form) As String

        Dim iContextDoc As BExXMLServices.BExXMLDoc = pageobjects.WebTemplateFactory.CurTemplate.CurrentBIXML
        Dim iInputDoc As New BExXMLServices.BExXMLDoc
        Try
            iInputDoc.LoadXml(iValue)
        Catch ex As Exception
            Log.Debug.Fail("NOXML")
            Return Nothing
        End Try

        Dim iRefNode As XmlElement = iContextDoc.ImportNode(iInputDoc.DocumentElement, True)
        If iDlg Is Nothing Then
            iDlg = BExWindowController.MainForm
        End If


        ' Only an explicit Cancel gives Nothing; any other edit result returns the element's XML.
        If WADdlgCommandSequence.Run(iRefNode, iDlg, Nothing) = WADdlgCommandSequence.EnumCommandEditResult.Cancel Then
            Return Nothing
        Else
            Return iRefNode.OuterXml
        End If

    End Function
    ''' <summary>
    ''' Checks that iValue parses, then runs the BI text dialog on the string with the template's BI
    ''' XML as context. Success returns iValue; cancel or invalid XML returns Nothing.
    ''' </summary>
    Public Shared Function F4ServiceTextAttribute(ByVal iValue As String, ByVal iDlg As System.Windows.Forms.Form) As String
        Dim iContextDoc As BExXMLServices.BExXMLDoc = pageobjects.WebTemplateFactory.CurTemplate.CurrentBIXML
        Dim iInputDoc As New BExXMLServices.BExXMLDoc
        Try
            iInputDoc.LoadXml(iValue)
        Catch ex As Exception
            Log.Debug.Fail("NOXML")
            Return Nothing
        End Try
        Dim iRefNode As XmlElement = iContextDoc.ImportNode(iInputDoc.DocumentElement, True)

        If iDlg Is Nothing Then
            iDlg = BExWindowController.MainForm
        End If
        If Not WADdlgBIText.Run(iContextDoc, iValue, iDlg, False) Then
            Return Nothing
        End If
        Return iValue

    End Function
    ''' <summary>
    ''' Opens the raw XML editor seeded with iValue once the value has been shown to parse. OK
    ''' returns the edited text, any other dialog result returns String.Empty, and invalid input
    ''' returns Nothing.
    ''' </summary>
    Public Shared Function F4ServiceXMLAttribute(ByVal iValue As String, ByVal iDlg As System.Windows.Forms.Form) As String

        Dim iContextDoc As BExXMLServices.BExXMLDoc = pageobjects.WebTemplateFactory.CurTemplate.CurrentBIXML
        Dim iInputDoc As New BExXMLServices.BExXMLDoc

        Try
            iInputDoc.LoadXml(iValue)
        Catch ex As Exception
            Log.Debug.Fail("NOXML")
            Return Nothing
        End Try

        Dim iRefNode As XmlElement = iContextDoc.ImportNode(iInputDoc.DocumentElement, True)
        If iDlg Is Nothing Then
            iDlg = BExWindowController.MainForm
        End If

        Dim dlg As New controllib.WADdlgEditXML
        dlg.TheText = iValue

        Dim rc As DialogResult = WADDialogStarter.ShowDialog(dlg, iDlg)
        If rc <> Windows.Forms.DialogResult.OK Then
            Return String.Empty
        Else
            Return dlg.TheText
        End If
    End Function
#Region "Callable function from anywhere"


    ''' <summary>
    ''' this is a wrapper for the feneric custom item F4 case!
    ''' </summary>
    ''' <param name="iMItemTAg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function isCustomDialogItem(ByVal iMItemTAg As XmlElement) As Boolean
        ' An element without a type attribute gives an empty string, which is not in the list, so
        ' the result is False.
        Return isCustomDialogItem(iMItemTAg.GetAttribute("type"))
    End Function
    ''' <summary>
    ''' this is a wrapper for the feneric custom item F4 case!
    ''' </summary>
    ''' <param name="iTypeName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function isCustomDialogItem(ByVal iTypeName As String) As Boolean
        ' Array.IndexOf gives -1 when the name is absent: "CHART_ITEM" gives 0 and "MAP_ITEM"
        ' gives -1.
        Return Array.IndexOf(sCUSTOM_DIALOG_ITEMS, iTypeName) > -1
    End Function

    ''' <summary>
    ''' This is the chart/map/rd case
    ''' </summary>
    ''' <param name="iMItemTag"></param>
    ''' <param name="iDlg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CallCustomItemDialog(ByVal iMItemTag As XmlElement, ByVal iDlg As System.Windows.Forms.Form) As Boolean

        ' Opens the hosted editor that matches the item type and passes the previous BI element
        ' along. Success means the host returned RC_OK_WAIT. MAP_ITEM returns False, and any other
        ' type leaves the Select with the Boolean default False.
        Log.Debug.Assert(Not iMItemTag Is Nothing)
        Dim previtem As XmlElement
        previtem = WADPreviousNodeServices.getBIPreviousElement(iMItemTag)

        Select Case iMItemTag.GetAttribute("type")
            Case "CHART_ITEM"
                Return IChart.MaintainItem(iMItemTag, previtem, IHostServiceProvider, False) = IWADHostedForm.EnumMaintainItemRc.RC_OK_WAIT


            Case "MAP_ITEM"

                Log.Debug.Fail("Map Editor is not enabled")
                Return False
            Case "REPORT_ITEM"
                Return IRID.MaintainItem(iMItemTag, previtem, IHostServiceProvider, False) = IWADHostedForm.EnumMaintainItemRc.RC_OK_WAIT

        End Select


    End Function


#End Region


    ''' <summary>
    ''' iOld(0) selects the branch. F4:PARAMINSTANCE expects a WADcParameterInstance in iOld(2),
    ''' F4:PARAM expects the parameter XmlElement in iOld(2), and any other flag ends with Nothing.
    ''' In both branches open-dialog parameters are handled first; then the F4 type, and finally the
    ''' parameter type, choose the editor.
    ''' </summary>
    Public Shared Function F4ServiceParam(ByVal iOld() As Object, ByVal iDlg As System.Windows.Forms.Form) As Object()

        '/****************************************************
        '* FOUR DIFFERENT ENTRY POINTS TO THE INTERFACE OF F4:
        '* 1) Metadata Loaded maintenance dialog
        '* 2) Full Attribute Editor of custom dialog 
        '*       -> this one has to be removed and looks like 4)
        '* 3) Element Table in (Bi:)Text editor
        '* 4) standard preview grid
        '* 
        '*****************************************************

        '****************************************************
        '* FOUR DIFFERENT RETURN VALUES OF THE INTERFACE:
        '* 
        '* 1) Metadata Loaded maintenance dialog
        '*      ->return the control / node / value array
        '*      ->node might be nothing if it is only a name
        '* 2) Full Attribute Editor of custom dialog 
        '*       -> return simple value (to be woputouted into the control)
        '*       -> node might be nothing if it is only a name
        '* 3) Element Table in (Bi:)Text editor
        '*         -> return null as string 
        '*         -> if the value is set in the node, node is to be returned in the overhead, not in the return value
        '*         -> return value is a special flag
        '* 4) standard preview grid
        '*         -> return value onyl
        '*         -> node update to be done by the caller itself
        '* 
        '*****************************************************


        'arguments
        '0      string          'flag for different calling places
        '1      XmlElement      'parameter node

        'possible return values
        '0      flag to be returned as a status flag 'true/false'
        '1      value in a flag-depending syntax - e.g. T:XXXX or G:GYTTTRU34
        '2      single node or 
        '2.1    in case of return value = true in argument 0 the node constructed or changed (=argument 2)
        '       to be set in the node at called if the return value is not null
        '3      control to be to controls at caller if control exists and return value is not null


        'Interface to caller 
        Dim strSource As String = iOld(0)
        If iDlg Is Nothing Then
            iDlg = BExWindowController.MainForm
        End If
        ' TryCast leaves paraminstance Nothing when iOld(2) holds an XmlElement, as in the
        ' F4:PARAM branch, which does not use it.
        Dim paraminstance As WADServices.WADcParameterInstance = TryCast(iOld(2), WADServices.WADcParameterInstance)

        If strSource = "F4:PARAMINSTANCE" Then
            Dim strSelResult As String
            Dim md As WADServices.WADcMDParam = paraminstance.MDParam
            Dim f4type As String = md.F4TYPE
            ' When an override is present it replaces the metadata's F4 type for the rest of this
            ' branch.
            Dim f4Override As String = WADServices.WADF4HelpProvider.GetF4TypeOverwriteIfProvided(paraminstance)
            If Not f4Override Is Nothing Then f4type = f4Override
            Dim type As String = paraminstance.ContextNode.GetAttribute("type")
            ' The shared flag is reset before the selector call because it is read afterwards to
            ' decide whether the plain value-help list replaces the selector result.
            WADServices.WADF4HelpProvider.EnforceStructureCall = False ' reset property to default
            ' The selector runs only when the parameter is a selector trigger for this item type
            ' and a selector context exists; otherwise control goes on to the open-dialog and
            ' F4-type checks.
            If WADServices.WADSelectorIntegration.IsSelectorTriggerParameter(type, paraminstance, False) AndAlso WADServices.WADSelectorIntegration.IsSelectorContextProvided(paraminstance) Then
                ' strSelResult is checked after the mapping to choose between a selector call with
                ' a preset and one without.
                Dim SelCtx As com.sap.bi.et.selector.api.SelContext = WADSelectorHost.MapParameterTreeToSelectorContext(paraminstance, strSelResult)
                If Not SelCtx Is Nothing Then
                    Dim sResult As com.sap.bi.et.selector.api.ISelFullSelectedValues = Nothing
                    If strSelResult Is Nothing Then
                        sResult = WADSelectorHost.CallSelectorForContext(SelCtx, WADServices.WADF4HelpProvider.EnforceStructureCall, Nothing)
                    Else
                        sResult = WADSelectorHost.CallSelectorForContext(SelCtx, WADServices.WADF4HelpProvider.EnforceStructureCall, strSelResult)
                    End If
                    ' When the flag is set after the selector call, the selector result is set
                    ' aside and the standard value-help list decides the value.
                    If WADServices.WADF4HelpProvider.EnforceStructureCall Then
                        If WADdlgValueHelpSelect.PickValueHelp(paraminstance) Then
                            RunUpdateOfFullPropertyGridAndParentDialog(paraminstance.ContextNode)
                            Return New Object() {paraminstance, paraminstance.Node}
                        Else
                            Return Nothing
                        End If
                    End If
                    If Not sResult Is Nothing Then
                        Dim strResult As String = WADSelectorHost.MapSelectorResultToParameterValue(sResult, paraminstance)
                        ' The selected value is mapped to the parameter's string form and stored
                        ' as both value and text.
                        paraminstance.setValue(strResult, strResult)
                        Return New Object() {paraminstance, paraminstance.Node.OuterXml}
                    Else
                        Return Nothing
                    End If
                Else
                    Log.Debug.Fail("No Selector Context returned, can not call it.")
                    Return Nothing
                End If
            End If
            ' Every open-dialog case below returns, so the F4-type switch is reached only by
            ' parameters without an open dialog.
            If md.IsOpenDialog Then
                ' VW opens views, HT web templates with text, SO the TEMPL type, PLSE and PLSQ
                ' planning functions and sequences; all other codes go through String2ObjType in
                ' OpenSimple.
                Select Case md.OD_Type
                    Case "VW"
                        If OpenView(paraminstance) Then
                            Return New Object() {paraminstance, paraminstance.Node.OuterXml}
                        Else
                            Return Nothing
                        End If
                    Case "HT"
                        Dim strTmp As String = paraminstance.Value
                        Dim strText As String
                        Dim strMessage As String
                        If OpenTemplate(strTmp, strText, strMessage) Then
                            paraminstance.setValue(strTmp, strText)
                            Return New Object() {paraminstance, paraminstance.Node.OuterXml}
                        Else
                            Return Nothing
                        End If
                    Case "SO"
                        If OpenFilter(paraminstance) Then
                            Return New Object() {paraminstance, paraminstance.Node.OuterXml}
                        Else
                            Return Nothing
                        End If
                    Case "QU", "IL", "IT", "MA", "ERPT"
                        Return OpenSimple(md.OD_Type, paraminstance)
                    Case "PLSE"
                        Return OpenPlanningFunction(paraminstance)
                    Case "PLSQ"
                        Return OpenPlanningSequence(paraminstance)
                    Case Else
                        Return OpenSimple(md.OD_Type, paraminstance)
                End Select
            End If
            ' F4 codes handled here: F4 value list, CD XML mapping editor, CC chart host, ET
            ' escaped-XML editor, FN function-name editor, RC report host. MC and unknown codes
            ' fall through to the parameter-type switch at the general label.
            Select Case f4type
                Case "F4"
                    If WADdlgValueHelpSelect.PickValueHelp(paraminstance) Then
                        RunUpdateOfFullPropertyGridAndParentDialog(paraminstance.ContextNode)
                        Return New Object() {paraminstance, paraminstance.Node}
                    Else
                        Return Nothing
                    End If
                Case "CD"
                    'Hier aufrufen des Mapping-Editors
                    Dim strMetaData As String

                    ' strMetaData stays Nothing when the parameter has no value, so the editor
                    ' starts from nothing.
                    If paraminstance.hasValue Then
                        strMetaData = paraminstance.ValueXML
                    End If

                    Dim strNameSpace As String = paraminstance.MDParam.XSDSource
                    Dim strSample As String = paraminstance.MDParam.SampleXML

                    'Call mapping wrapper with Namespace, xsd, sample xml, existing meatadata

                    Dim rc As DialogResult = controllib.WADdlgEditXML.EditXML(strMetaData, "cm", "http://bi.sap.com/2005/01/bi/wad/chart/mapping", strNameSpace, strSample, Nothing)
                    ' Only OK writes the edited XML back into the instance, but the instance is
                    ' returned either way.
                    If rc = Windows.Forms.DialogResult.OK Then
                        paraminstance.SetValueXML(strMetaData)
                    End If
                    Return New Object() {paraminstance, paraminstance.Node}


                Case "CC"

                    Dim chartitem As XmlElement = paraminstance.ContextNode
                    Log.Debug.Assert(chartitem IsNot Nothing)
                    Dim previtem As XmlElement
                    previtem = WADPreviousNodeServices.getBIPreviousElement(chartitem)

                    ' After a successful chart edit the instance is re-attached to its node. A
                    ' CHART_CUSTOMIZING param anywhere under the item that lacks a value gets
                    ' %NV%, and then the grid and parent dialog are refreshed.
                    If IChart.MaintainItem(chartitem, previtem, IHostServiceProvider, False) = IWADHostedForm.EnumMaintainItemRc.RC_OK_WAIT Then
                        paraminstance.ReAttachNode() ' gilt sinngemäß für Reports!
                        Dim tmpParam As XmlElement = chartitem.SelectSingleNode(".//bi:param[@name='CHART_CUSTOMIZING']", wadconst.BINamespaceManager.xmlnsmgr)
                        If Not tmpParam Is Nothing Then
                            If tmpParam.HasAttribute("value") = False Then
                                tmpParam.SetAttribute("value", "%NV%")
                            End If
                        End If
                        RunUpdateOfFullPropertyGridAndParentDialog(chartitem)
                    End If

                    ' The instance is returned whether the chart editor succeeded or not.
                    Return New Object() {paraminstance, paraminstance.Node}

                Case "ET"
                    Log.Debug.Assert(Not paraminstance.ContextNode Is Nothing)
                    If iDlg Is Nothing Then
                        iDlg = BExWindowController.MainForm
                    End If
                    ' The editors need a concrete node, so a missing one is created on the
                    ' instance first.
                    If paraminstance.Node Is Nothing Then
                        paraminstance.AssureNodeCreated()
                    End If
                    Dim ret As WADServices.WADcParameterInstance = paraminstance
                    ' Only nodes owned by a BExXMLDoc take the large-data round trip and the
                    ' escaped editor; nodes in any other document go to the general parameter-type
                    ' handling.
                    If TypeOf paraminstance.Node.OwnerDocument Is BExXMLServices.BExXMLDoc Then
                        'inject the biRelative node 
                        pageobjects.WADsLargeData.injectLargeData(ret.Node)
                        ' Large data is extracted again on both outcomes, so the node ends in the
                        ' same state whether the user confirms or cancels.
                        If WADdlgEscaped.Run(ret.ContextNode.OwnerDocument, _
                                             ret.Node, _
                                             ret.ContextNode, _
                                             iDlg, ret.PreviousNode) Then
                            'this is the pure XML return of the parameter it needs the extract of the LargeData to have to

                            'For Element notes the BI node is the template. So we  have to inject it to Really change the Template node
                            'During the updating process it will be removed
                            'UpateProperty in the Template


                            'hier muss die LargeData wieder extrahiert werden 
                            pageobjects.WADsLargeData.extractLargeData(ret.Node)
                            Return New Object() {ret, ret.Node}
                        Else
                            pageobjects.WADsLargeData.extractLargeData(ret.Node)
                            Return Nothing
                        End If
                    Else
                        GoTo general
                    End If

                Case "FN"
                    'This works in conjunction with the nv templates. Therefore we have to inject or extract 
                    'bi:templates seite 57
                    'DIe Fragmente im NV Template haben auch Large Data. (call-back-functions?)
                    'bi:rewrite_workbook oder rewrite_workdoc fangen alle Fragmente ab und injezieren das heraus
                    'injectLargeData und extractLargeData macht dies daher im Editor Large Data hinzu und nach der Bearbeitung wird sie extrahiert

                    Log.Debug.Assert(Not paraminstance.ContextNode Is Nothing)
                    If iDlg Is Nothing Then
                        iDlg = BExWindowController.MainForm
                    End If
                    If paraminstance.Node Is Nothing Then
                        paraminstance.AssureNodeCreated()
                    End If
                    'injectLargeData 
                    If TypeOf paraminstance.Node.OwnerDocument Is BExXMLServices.BExXMLDoc Then
                        ' Here the whole owning document is injected, not just the node, and it is
                        ' extracted again after the dialog on both outcomes.
                        Dim baseDoc As BExXMLServices.BExXMLDoc = paraminstance.Node.OwnerDocument
                        pageobjects.WADsLargeData.injectLargeData(baseDoc)

                        If WADdlgFunctionName.Run(paraminstance.ContextNode.OwnerDocument, _
                                             paraminstance.Node, _
                                             paraminstance.ContextNode, _
                                             iDlg) Then
                            pageobjects.WADsLargeData.extractLargeData(baseDoc)
                            Return New Object() {paraminstance, paraminstance.Node}
                        Else
                            pageobjects.WADsLargeData.extractLargeData(baseDoc)
                            Return Nothing
                        End If


                    Else
                        GoTo general
                    End If
                Case "RC"

                    ' The report host's result code is not checked: the instance is always
                    ' re-attached, the grid refreshed and the instance returned.
                    Dim rditem As XmlElement = paraminstance.ContextNode
                    Log.Debug.Assert(rditem IsNot Nothing)
                    Dim previtem As XmlElement
                    previtem = WADPreviousNodeServices.getBIPreviousElement(rditem)

                    ' The interface is obtained afresh from the factory here instead of through
                    ' the shared IRID field.
                    rdcontrolhost.WADHostFactory.obtainInterface().MaintainItem(rditem, previtem, IHostServiceProvider, False)
                    paraminstance.ReAttachNode() ' gilt sinngemäß für Reports!


                    RunUpdateOfFullPropertyGridAndParentDialog(rditem)
                    Return New Object() {paraminstance, paraminstance.Node}
                Case "MC"
                    Log.Debug.Fail("TODO : MAP")
                    GoTo general
                Case Else

' Fallback by the metadata's parameter type, reached through Case Else and by GoTo from the ET, FN
' and MC paths.
general:
                    'Stände hier intern und voll nach XML geskriptete Übergabe des Nodes und müsste hier 
                    'ausgewertet und die Aufrufe finalisiert werden
                    'Ich gehe davon aus, dass er die korrekten Kontexte in Form einer Kontextliste bei sich führt
                    'Die man dann Einlesen kann und Behandeln kann

                    'Dann haben die Editoren einen direkten Zugriff auf das bi:itemNode
                    Select Case md.ParamType().ToString
                        Case "TEXT"
                            'Hier direkt von mir abräumen
                            If iDlg Is Nothing Then
                                iDlg = BExWindowController.MainForm
                            End If
                            If paraminstance.Node Is Nothing Then
                                paraminstance.AssureNodeCreated()
                            End If
                            ' The text dialog edits the node in place, and {True, Nothing} tells
                            ' the caller the value now lives in the node.
                            If WADdlgBIText.Run(paraminstance.ContextNode.OwnerDocument, Nothing, paraminstance.Node, iDlg, False) Then
                                Return New Object() {True, Nothing}
                            Else
                                Return Nothing
                            End If
                        Case "URN", "URL"

                            If paraminstance.Node Is Nothing Then
                                paraminstance.AssureNodeCreated()
                            End If

                            Dim tnode As XmlElement
                            ' tnode is passed unset and comes back in slot 1 next to the parameter
                            ' node.
                            If WADdlgBIURN.Run(paraminstance.ContextNode.OwnerDocument, tnode, paraminstance.Node, iDlg) Then
                                Return New Object() {True, tnode, paraminstance.Node}
                            Else
                                Return Nothing
                            End If
                        Case "COMMAND"
                            If iDlg Is Nothing Then
                                iDlg = BExWindowController.MainForm
                            End If
                            ' Any result other than Cancel counts as success; -1 is passed as it
                            ' stands.
                            If WADdlgCommandSequence.Run(paraminstance, iDlg, Nothing, -1) <> WADdlgCommandSequence.EnumCommandEditResult.Cancel Then
                                Return New Object() {True, Nothing, paraminstance.Node}
                            Else
                                Return Nothing
                            End If
                        Case Else
                            ' Unknown parameter types are only logged. Control leaves both Select
                            ' blocks, the F4:PARAM test fails, and the function returns Nothing.
                            Log.Push("Unknown F4 Call on " & md.DEBUGSTRING)
                            Log.Debug.Fail("Unknown F4 Call")
                            Log.Push("Unknown F4 Call on " & md.DEBUGSTRING)
                            Log.Debug.Fail("Unknown F4 Call")


                    End Select
            End Select
        End If


        '****************************************************
        '* HERE THE SERVICES TO THE FULL DIALOG BEGIN!
        '***************************************************** 


        If strSource = "F4:PARAM" Then
            ' In this branch the parameter is a raw XmlElement, and results are written straight
            ' into its value attribute.
            Dim paramNode As XmlElement = iOld(2)
            Dim md As WADServices.WADcMDParam = WADServices.WADcMDParam.getMDParam(paramNode)


            Dim f4type As String = md.F4TYPE
            Dim f4Override As String = WADServices.WADF4HelpProvider.GetF4TypeOverwriteIfProvided(paramNode)
            If Not f4Override Is Nothing Then
                f4type = f4Override
            End If

            ' Open-dialog parameters end here. VW and HT return the updated node only when their
            ' dialog succeeds; every other outcome reaches the final Return Nothing.
            If md.IsOpenDialog Then
                Select Case md.OD_Type
                    Case "VW"
                        Dim strSel As String = paramNode.GetAttribute("value")
                        If OpenView(strSel) Then
                            paramNode.SetAttribute("value", strSel)
                            Return New Object() {paramNode, paramNode.OuterXml}
                        End If
                    Case "HT"
                        Dim strSel As String = paramNode.GetAttribute("value")
                        Dim strT As String
                        If OpenTemplate(strSel, strT) Then
                            paramNode.SetAttribute("value", strSel)
                            Return New Object() {paramNode, paramNode.OuterXml}
                        End If
                    Case "QU", "IL", "IT", "MA"
                        ' The node overload of OpenSimple reads and writes the value attribute
                        ' itself.
                        Return OpenSimple(md.OD_Type, paramNode)
                    Case "PF"
                        Log.Debug.Fail("Unknown type")
                    Case Else
                        Log.Debug.Fail("Unknown type")
                End Select
                Return Nothing ' so the other stuff
            End If

            'Sehr komisch, welche F4Code darf ausserhalb des eigentlichen Fensters aktiv sein und welche nicht?

            Select Case f4type
                Case "CC"
                    ' The chart item is the BI context element of the parameter. The host's result
                    ' is not checked, and the parameter node is returned as is.
                    Dim chartitem As XmlElement = WADServices.WADsBIXDoc.GetBIContextElement(paramNode, False)
                    Dim previtem As XmlElement
                    previtem = WADPreviousNodeServices.getBIPreviousElement(chartitem)


                    Log.Debug.Assert(chartitem IsNot Nothing)

                    IChart.MaintainItem(chartitem, previtem, IHostServiceProvider, False)
                    ' Kein Value Node
                    Return New Object() {paramNode, paramNode.OuterXml}

                Case "MC"

                    Log.Debug.Fail("TODO : MAP")
                    GoTo general2

                Case Else

general2:
                    'Stände hier intern und voll nach XML geskriptete Übergabe des Nodes und müsste hier 
                    'ausgewertet und die Aufrufe finalisiert werden
                    'Ich gehe davon aus, dass er die korrekten Kontexte in Form einer Kontextliste bei sich führt
                    'Die man dann Einlesen kann und Behandeln kann

                    'Dann haben die Editoren einen direkten Zugriff auf das bi:itemNode

                    Select Case md.ParamType().ToString
                        Case "TEXT"
                            If iDlg Is Nothing Then
                                iDlg = BExWindowController.MainForm
                            End If
                            'Hier direkt von mir abräumen
                            If WADdlgBIText.Run(paramNode.OwnerDocument, Nothing, paramNode, iDlg, False) Then
                                Return New Object() {True, Nothing}
                            Else
                                Return Nothing
                            End If

                        Case "URN", "URL"

                            Dim tnode As XmlElement
                            If WADdlgBIURN.Run(paramNode.OwnerDocument, tnode, paramNode, iDlg) Then
                                Return New Object() {True, tnode, paramNode}

                            Else
                                Return Nothing
                            End If

                        Case "COMMAND"
                            'bi:attraneder hängt angeblich hinterher. deswegen stimt reparametrizeitem()
                            If iDlg Is Nothing Then
                                iDlg = BExWindowController.MainForm
                            End If
                            Log.Debug.Fail("strange F4Help, ok for bi.attirbute/hyperlink?")
                            ' This overload takes the parameter node as reference; on success slot
                            ' 1 carries the node's first child and slot 2 the node itself.
                            If WADdlgCommandSequence.Run(Nothing, paramNode, False, False, iDlg, -1) <> WADdlgCommandSequence.EnumCommandEditResult.Cancel Then
                                Return New Object() {True, paramNode.FirstChild, paramNode}
                            Else
                                Return Nothing
                            End If

                        Case Else
                            Log.Push("Unknown F4 Call on " & md.DEBUGSTRING)
                            Log.Debug.Fail("Unknown F4 Call")
                            Log.Push("Unknown F4 Call on " & md.DEBUGSTRING)
                            Log.Debug.Fail("Unknown F4 Call")


                    End Select

            End Select

        End If

    End Function
    ''' <summary>
    ''' Helper function to enable the view to update the property grid
    ''' </summary>
    ''' <param name="iItemNode"></param>
    ''' <remarks>Enable the interface to inform the controls about changes in the webtemplate</remarks>
    Private Shared Sub RunUpdateOfFullPropertyGridAndParentDialog(ByVal iItemNode As XmlElement)
        ' Only bi:item elements raise events. Library items (islibitem="true") notify only the web
        ' library factory; other items notify the current template and the library factory.
        If iItemNode.Name = "bi:item" Then
            If iItemNode.GetAttribute("islibitem") <> "true" Then
                pageobjects.WebTemplateFactory.CurTemplate.RaiseEventItemTagUpdated(iItemNode)
                pageobjects.WebLibItemFactory.RaiseEventItemTagUpdated(iItemNode)
            Else
                pageobjects.WebLibItemFactory.RaiseEventItemTagUpdated(iItemNode)

            End If

        End If
    End Sub
    ''' <summary>
    ''' This is a special treatment for the open dialog types which are not filling the property grid
    ''' open dialog types are already handled within the WADcParameterInstance
    ''' </summary>
    ''' <param name="iType"></param>
    ''' <param name="iNode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function OpenSimple(ByVal iType As String, ByVal iNode As XmlElement) As Object()
        ' Seeds the dialog with the value attribute and writes the chosen name back only on
        ' success; String2ObjType converts the type code.
        Dim strTmp As String = iNode.GetAttribute("value")
        If WADBackend.WADOSDialogues.OpenSimpleObject(WADBackend.WADOSDialogues.String2ObjType(iType), strTmp, BExWindowController.MainForm) Then
            iNode.SetAttribute("value", strTmp)
            Return New Object() {iNode, iNode.OuterXml}
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Also stores the object text on the instance. An exception from the type conversion or the
    ''' dialog is traced at info level and gives Nothing.
    ''' </summary>
    Private Shared Function OpenSimple(ByVal iType As String, ByVal iNode As WADServices.WADcParameterInstance) As Object()
        Dim strTmp As String
        Dim strText As String
        Dim rc As Boolean
        strTmp = iNode.Value
        Try
            rc = WADBackend.WADOSDialogues.OpenSimpleObject(WADBackend.WADOSDialogues.String2ObjType(iType), strTmp, strText, BExWindowController.MainForm)
            If rc Then
                iNode.setValue(strTmp, strText)
                Return New Object() {iNode, iNode.Node.OuterXml}
            Else
                Return Nothing
            End If
        Catch ex As Exception
            BExTrace.ExceptionString("The provided metadata do not match to an existing BExObjectType.", ex, TraceLevel.Info)
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' After a planning function is chosen, its value helps are initialized on the instance before
    ''' returning; the planning-sequence variant has no such step.
    ''' </summary>
    Private Shared Function OpenPlanningFunction(ByVal iNode As WADServices.WADcParameterInstance) As Object()
        Dim strTmp As String
        Dim strText As String
        Dim rc As Boolean
        strTmp = iNode.Value
        rc = WADBackend.WADOSDialogues.OpenSimpleObject(BExObjectType.PLANFUNC, strTmp, strText, BExWindowController.MainForm)
        If rc Then
            iNode.setValue(strTmp, strText)
            WADPlanningFunctionValueHelps.Initialize(iNode)
            Return New Object() {iNode, iNode.Node.OuterXml}
        Else
            Return Nothing
        End If
    End Function
    Private Shared Function OpenPlanningSequence(ByVal iNode As WADServices.WADcParameterInstance) As Object()
        Dim strTmp As String
        Dim strText As String
        Dim rc As Boolean
        strTmp = iNode.Value
        rc = WADBackend.WADOSDialogues.OpenSimpleObject(BExObjectType.PLANSEQ, strTmp, strText, BExWindowController.MainForm)
        If rc Then
            iNode.setValue(strTmp, strText)
            Return New Object() {iNode, iNode.Node.OuterXml}
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Shared by the instance overloads of OpenView and OpenFilter: seeds the dialog with the
    ''' instance's value and, on success, stores both the technical name and the text the dialog
    ''' returned.
    ''' </summary>
    Private Shared Function OpenSimpleObject(ByVal iType As BExObjectType, ByVal iNode As WADServices.WADcParameterInstance) As Boolean
        Dim strTmp As String
        Dim strText As String
        Dim rc As Boolean
        strTmp = iNode.Value
        rc = WADBackend.WADOSDialogues.OpenSimpleObject(iType, strTmp, strText, BExWindowController.MainForm)
        If rc Then
            iNode.setValue(strTmp, strText)
            Return True
        Else
            Return False
        End If
    End Function

End Class
