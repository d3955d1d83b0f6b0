' Maps F4 value-help requests to dialog service objects, and answers extended value-help events
' from the rich text editor by opening an object selection dialog. The factory is a lazily created
' shared instance, and Init hands that instance to F4DefaultServiceProvider. ObtainF4Service
' dispatches on the runtime type of its argument: a command string, a single XML element, or an
' array whose first item is an XML element. Each match wraps a WADsF4GUIServices method in either
' a single-value or a multi-value dialog service. WADsRTFF4Services hooks the editor event in its
' shared constructor, so the handler only exists once that class has been touched.
Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.appl
Imports com.sap.bi.et.common.BExObjects
Imports com.sap.bi.et.common.F4Service
Imports com.sap.bi.et.common.F4Service.IF_F4StandardInterfaces

''' <summary>
''' This Singleton ServiceProvider can be used to get all WAD F4 Services
''' </summary>
''' <remarks>
''' Attention v 7 Hack :
''' This class can be used as Singleton without warranty in third manual WAD coding based
''' on reflection. It will cause problems when instancing other nodes in v. 7 than WizardProperties
''' node e.g. TextNode Dialog
''' </remarks>
''' <revision date="22-MAR-2007">
''' Interface modification Rev 241928
''' </revision>
''' <revision date="23-JUN-2006">
''' Generic F4 Handling in case of WAD nodes now supported.
''' xmlWizNode Handling for F4 implemented.
''' </revision>
Public Class WADsF4ServiceProviderFactory
    Implements IF_F4ServiceProviderFactory

    ''' <summary>
    ''' Backs Definstance and stays Nothing until that property is first read.
    ''' </summary>
    Private Shared smDefInstance As WADsF4ServiceProviderFactory

    Public Shared Sub Init()
        ' Reading Definstance here creates the instance if needed, so repeated calls assign the
        ' same object.
        F4DefaultServiceProvider.DefInstance = Definstance
    End Sub

    Public Shared ReadOnly Property Definstance() As WADsF4ServiceProviderFactory
        Get
            If smDefInstance Is Nothing Then
                smDefInstance = New WADsF4ServiceProviderFactory()
            End If
            Return smDefInstance
        End Get
    End Property

    ''' <summary>
    ''' Returns a F4ServiceProvider to get all common WAD-F4 services.
    ''' </summary>
    ''' <param name="iArgs">parameter whitch determines the right F4-Service.
    ''' Could be:
    ''' <list type="bullet">
    ''' <item>Commands</item>
''' <item>WAd XML Nodes</item>
    ''' </list>
    ''' </param>
    ''' <param name="iType">
    ''' Parameter determine for which type o have to get a provider back
    ''' </param>
    Public Function ObtainF4Service(ByVal iArgs As Object, Optional ByVal iType As Type = Nothing) As Object Implements IF_F4ServiceProviderFactory.ObtainF4Service
        ' String arguments are command keys. The query-and-cube, command and param keys get the
        ' multi-value service (F4DialogReturnValuesService), while the others get the single-value
        ' one.
        If TypeOf iArgs Is String Then
            Select Case CStr(iArgs)
                Case "F4:OD:QU" 'Open Query and Cube dialog
                    Return New F4DialogReturnValuesService(AddressOf WADsF4GUIServices.F4ServiceQueryAndCube)
                Case "F4:OD:QV"
                    Return New F4DialogReturnValueService(AddressOf WADsF4GUIServices.F4ServiceQueryView)

                    'Generic commands
                Case "F4:COMMAND"
                    Return New F4DialogReturnValuesService(AddressOf WADsF4GUIServices.F4ServiceCommand)
                Case "F4:PARAM"
                    Return New F4DialogReturnValuesService(AddressOf WADsF4GUIServices.F4ServiceParam)
                Case "F4COMMANDATTRIBUTE"
                    Return New F4DialogReturnValueService(AddressOf WADsF4GUIServices.F4ServiceCommandAttribute)
                Case "F4XMLEDITATTRIBUTE"
                    Return New F4DialogReturnValueService(AddressOf WADsF4GUIServices.F4ServiceXMLAttribute)
                Case "F4TEXTATTRIBUTE"
                    Return New F4DialogReturnValueService(AddressOf WADsF4GUIServices.F4ServiceTextAttribute)
                Case Else
                    ' An unknown key is reported twice, as a debug failure and as a logged
                    ' exception, and the caller gets Nothing instead of a service.
                    Log.Debug.Fail("Unknown Request : " & CStr(iArgs), "")
                    Log.Debug.Exception("Unknown F4-Service Request : " & CStr(iArgs), New Exception("no message"))
                    Return Nothing
            End Select

        ElseIf TypeOf iArgs Is Xml.XmlElement Then
            Dim lNode = DirectCast(iArgs, Xml.XmlElement)
            ' The local name is lowered and ignores any namespace prefix, so "Param" and
            ' "bi:param" both land in the first case.
            Select Case lNode.LocalName.ToLower
                Case "param"
                    Return New F4DialogReturnValuesService(AddressOf WADsF4GUIServices.F4ServiceParam)
                Case "column", "textf4"
                    ' For these nodes the service key is read from the F4SERVICE attribute. A node
                    ' without that attribute yields an empty string and ends in Case Else.
                    Select Case lNode.GetAttribute("F4SERVICE")
                        Case "F4:DP"
                            Return New F4DialogReturnValueService(AddressOf WADsF4GUIServices.F4ServiceDataProvider)
                        Case "F4:BTMP"
                            Return New F4DialogReturnValueService(AddressOf WADsF4GUIServices.F4ServiceWebTemplate)
                        Case "F4:BITM"
                            Return New F4DialogReturnValueService(AddressOf WADsF4GUIServices.F4ServiceReusableWebItem)
                        Case "F4:PLSE"
                            Return New F4DialogReturnValueService(AddressOf WADsF4GUIServices.F4ServicePlanningFunction)
                        Case "F4:PLSQ"
                            Return New F4DialogReturnValueService(AddressOf WADsF4GUIServices.F4ServicePlanningSequence)
                        Case "F4:DESC"
                            Return New F4DialogReturnValueService(AddressOf WADsF4GUIServices.F4ServiceDescription)
                        Case "F4:DP:CHAR"
                            Return New F4DialogReturnValueService(AddressOf WADsF4GUIServices.F4ServiceCharacteristic)
                        Case "F4:BITM:PROP:VALUE"
                            Return New F4DialogReturnValueService(AddressOf WADsF4GUIServices.F4DialogReturnItemProperty)
                        Case "F4:BITM:PROP:CHILD"
                            Return New F4DialogReturnValueService(AddressOf WADsF4GUIServices.F4DialogReturnItemPropertyChild)
                        ' These keys repeat the string-branch mappings, so an XML node can request
                        ' the same dialogs as a plain command string.
                        Case "F4:OD:QU" 'Open Query and Cube dialog
                            Return New F4DialogReturnValuesService(AddressOf WADsF4GUIServices.F4ServiceQueryAndCube)
                        Case "F4:OD:QV"
                            Return New F4DialogReturnValueService(AddressOf WADsF4GUIServices.F4ServiceQueryView)
                        Case "F4:COMMAND"
                            Return New F4DialogReturnValuesService(AddressOf WADsF4GUIServices.F4ServiceCommand)
                        Case "F4:PARAM"
                            Return New F4DialogReturnValuesService(AddressOf WADsF4GUIServices.F4ServiceParam)
                        Case Else
                            Log.Debug.Fail("Unknown Request : " & CType(iArgs, Xml.XmlElement).OuterXml, "")
                            Log.Debug.Exception("Unknown F4-Service Request : " & CType(iArgs, Xml.XmlElement).OuterXml, New Exception("no message"))
                            Return Nothing
                    End Select
                ' Nothing is returned explicitly here, so control falls out of both Select blocks
                ' and the function ends with its default Object result, Nothing.
                Case Else 'unsupported node
                    Log.Debug.Fail("Unknown Node type " & CType(iArgs, Xml.XmlElement).GetAttribute("F4SERVICE"), "")
                    BExTrace.WriteLineADMIN("Unknown node type : ", CType(iArgs, Xml.XmlElement).OuterXml)
            End Select


        ElseIf TypeOf iArgs Is Array AndAlso DirectCast(iArgs, Array).Length > 0 AndAlso TypeOf DirectCast(iArgs, Array).GetValue(0) Is Xml.XmlElement Then
            Dim lNode = DirectCast(DirectCast(iArgs, Array).GetValue(0), Xml.XmlElement)
            ' Unlike the single-element branch, this match uses the qualified name, so only the
            ' exact prefix "bi:param" is recognised.
            Select Case lNode.Name
                Case "bi:param"
                    Return New F4DialogReturnValuesService(AddressOf WADsF4GUIServices.F4ServiceParam)
                Case Else
                    ' After logging, the function again ends without a Return and yields Nothing.
                    Log.Debug.Fail("Unknown Node type ", "")
                    BExTrace.WriteLineADMIN("Unknown node type : ", lNode.OuterXml)
            End Select

        Else
            ' Any other argument, Nothing included, still gets the query view service after the
            ' debug failure.
            Log.Debug.Fail("Unknown Node type ", "")
            Return New F4DialogReturnValueService(AddressOf WADsF4GUIServices.F4ServiceQueryView)
        End If
    End Function

End Class

Public Class WADsRTFF4Services
    ''' <summary>
    ''' Reading or writing this field runs the shared constructor, which is what attaches the editor
    ''' event handler.
    ''' </summary>
    Public Shared starter As Boolean
    Shared Sub New()
        ' The handler is attached once per application domain, and no code here removes it.
        AddHandler wad.RTFIntellisense.WADRTFISEditor.ProvideExtendedValueHelp, AddressOf onProvideExtendedValueHelp
    End Sub

    ''' <summary>
    ''' Fixed URNs are matched first, and then any URN under sPrefix is resolved generically. Every
    ''' other URN is cancelled.
    ''' </summary>
    Private Shared Sub onProvideExtendedValueHelp(ByVal iSender As Object, ByVal aArgs As RTFIntellisense.WADISDropDown.ProvideExtendedValueHelpEventArgs)

        Const sPrefix As String = "biwad://OD:"
        Select Case aArgs.URN
            Case "biwad://OD:QU"                'input query box
                SelectBIObject(BExObjectType.BExObjTypeQuery, aArgs)
                Exit Sub
            Case "biwad://OD:QV" 'input query view box
                SelectBIObject(BExObjectType.BExObjTypeQueryView, aArgs)
                Exit Sub
            ' The data provider URNs do not start with sPrefix, so they need their own cases to
            ' avoid being cancelled.
            Case "biwad://OpenDialogDPInfoProvider"   'input dp box
                SelectBIObject(BExObjectType.BExObjTypeCube, aArgs)
                Exit Sub
            Case "biwad://OpenDialogDPQuery"    'input dp box of plan function
                SelectBIObject(BExObjectType.BExObjTypeQuery, aArgs)
                Exit Sub
            Case "biwad://OpenDialogDPQueryView" 'input dp box of plan function (dp component reference)
                SelectBIObject(BExObjectType.BExObjTypeQueryView, aArgs)
                Exit Sub
            Case Else
        End Select

        ' The Nothing check must come before StartsWith. A URN of Nothing matches no case above
        ' and would otherwise throw here.
        If Not aArgs.URN Is Nothing AndAlso aArgs.URN.StartsWith(sPrefix) Then
            Dim lURN As String = aArgs.URN.Substring(sPrefix.Length)

            Dim lObjType As BExObjectType
            Try
                ' A string that the conversion cannot map throws, and that is turned into a
                ' cancelled value help instead of an error.
                lObjType = BExObjectConversions.ObjTypeString2ObjectType(lURN)
            Catch e As Exception
                Log.Debug.Exception("Unknown type of BexObject : " & _
                                     aArgs.URN & " (F4 Cancelled)", e)
                aArgs.Result = DialogResult.Cancel
                Exit Sub

            End Try
            SelectBIObject(lObjType, aArgs)
            Exit Sub
        End If
        ' Reached only for URNs that matched no case and lack the prefix.
        aArgs.Result = DialogResult.Cancel

    End Sub

    Private Shared Sub SelectBIObject(ByVal iObjType As BExObjectType, ByVal aArgs As RTFIntellisense.WADISDropDown.ProvideExtendedValueHelpEventArgs)
        ' Without a backend connection it returns without setting Result, so the event keeps
        ' whatever result it already had.
        If Not com.sap.bi.et.Communication.CommunicationFactory.Connected Then
            Exit Sub
        End If

        Dim lTechName As String = Nothing
        Dim lID As String = Nothing

        ' On a False return the selection is treated as cancelled. On success the technical name
        ' and ID written by the dialog are passed back.
        If Not wad.WADBackend.WADOSDialogues.OpenSimpleObject(iObjType, lTechName, lID, Nothing) Then
            aArgs.Result = DialogResult.Cancel
        Else
            ' The order matters to consumers of ResultValues: the technical name comes first, then
            ' the ID.
            aArgs.ResultValues = New String() {lTechName, lID}
            aArgs.Result = DialogResult.OK
        End If
    End Sub

End Class
