''' <summary>
''' Fetches value help data for one planning function parameter over RFC and merges the answer back
''' into the parameter's XML context. Initialize packs the parameter's name, type and value with the
''' whole template XML and the context node XML, and sends them with the initialization request
''' type. The returned messages and return code go to the shared RFC result handling. Only a zero
''' return code lets the returned template update the context node, and messages are shown
''' afterwards in either case.
''' </summary>
Friend Class WADPlanningFunctionValueHelps
    'Handle value helps

    'Definition of constants
    Friend Class PFRequestTypes
        ''' <summary>
        ''' Request type codes sent to the value help RFC; Initialize sends Initialization.
        ''' </summary>
        Friend Const Initialization As String = "I"
        Friend Const Validation As String = "V"
    End Class

    ''' <summary>
    ''' Request value help data through RFC for a specific parameter
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Sub Initialize(ByVal iNode As WADServices.WADcParameterInstance)


        Dim parameters As Communication.RSWAD.RSZWMD_X_ITEMPARAM = New Communication.RSWAD.RSZWMD_X_ITEMPARAM()

        parameters.PARAMNAME = iNode.ParamName
        parameters.PARAMTYPE = iNode.PARAMTYPE.ToString()
        parameters.VALUE = iNode.Value
        ' The item name is fixed, so every call is sent as a request for the planning function
        ' execution item.
        parameters.MDITEMNAME = "EXECUTE_PLANNING_FUNCTION"

        Dim oTemplate As String
        Dim oRC As Integer
        Dim oMessage As String
        ' The full XML of the parameter's context node is sent, so the server receives the
        ' surrounding context and not just this parameter's value.
        Dim iResultMultiProviderInclusiveWADData As String = iNode.ContextNode.OuterXml
        Dim iInitializationAction As String = PFRequestTypes.Initialization
        ' The package name is the parameter's compact XPath below its context, which identifies
        ' the parameter in the request.
        Dim iPackageName As String = iNode.getCompactParamXPathBelowContext()
        Dim iCallerTemplateName As String = pageobjects.WebTemplateFactory.FindTemplateByOwnerDocument(iNode.Node).TechName

        Dim iTemplateinclMetadata As String = iNode.ContextNode.OwnerDocument.OuterXml

        Dim P_WEBPUB_FUNCTION_PARAM As Communication.RSWAD.RSWEBPUB_T_PARAMETER = New Communication.RSWAD.RSWEBPUB_T_PARAMETER

        Dim P_ATR_F4 As Communication.RSWAD.RSWEBPUB_T_ATR_F4 = New Communication.RSWAD.RSWEBPUB_T_ATR_F4
        Dim PO_HTML As New Communication.RSWAD.RRXW3THTML
        Dim P_MESSAGES As Communication.RSWAD.BICS_PROV_T_MESSAGE = New Communication.RSWAD.BICS_PROV_T_MESSAGE
        Dim Package As String
        Try
            Communication.CommunicationFactory.RSWAD.RSWAD_PF_WEBPUBGETVH(iTemplateinclMetadata, _
                                                             iResultMultiProviderInclusiveWADData, _
                                                             parameters, _
                                                             iPackageName, _
                                                             iInitializationAction, _
                                                             iCallerTemplateName, _
                                                             Package, _
                                                             oMessage, _
                                                             oTemplate, _
                                                             oRC, _
                                                             P_WEBPUB_FUNCTION_PARAM, _
                                                             P_ATR_F4, _
                                                             PO_HTML, _
                                                             P_MESSAGES)

            ' Messages and the return code are handed to the shared RFC result handling under the
            ' function's name.
            WADServices.WADRFCMessageDisplay.processRFCResult(P_MESSAGES, oRC, Package, "RSWAD_PF_WEBPUBGETVH")

        Catch ex As Exception
            ' On an exception the return code comes from ProcessRFCException, and that value
            ' decides whether the merge below runs.
            oRC = WADServices.WADRFCMessageDisplay.ProcessRFCException(ex, oRC, "RSWAD_PF_WEBPUBGETVH")
        End Try


        If oRC = 0 Then

            Dim lContextNode As Xml.XmlElement
            lContextNode = iNode.ContextNode
            Dim SDoc As Common.BExXMLServices.BExXMLDoc = WADServices.WADsBIXDoc.LoadXMLForcingNamespaces(oTemplate, Nothing)

            ' The returned template is loaded with namespaces forced, passed through
            ' RemoveBIParamChildNodes, and its root's children copied into the context node; SDoc
            ' is local, so the lasting change is on the context node.
            WADServices.WADsBIXDoc.RemoveBIParamChildNodes(SDoc)
            WADServices.WADsBIXDoc.CopyChildren(lContextNode, SDoc.DocumentElement)


        End If

        ' Runs even when the return code is nonzero, so the server's message XML reaches the user
        ' on failure too.
        ShowMessages(oMessage)
    End Sub

    Private Shared Sub ShowMessages(ByVal imsgXML As String)
        Dim doc_messages As New Common.BExXMLServices.BExXMLDoc()


        ' A fresh message document is filled from the XML and then made the current message set.
        WADServices.WADsMessages.AddMessages(doc_messages, imsgXML, Nothing)
        WADServices.WADsMessages.SetCurrentMessages(doc_messages)


    End Sub

    Private Shared Function GetMsgType(ByVal i As String) As Common.BExSB.BExSBMsg.EnumBEXSBState

        Dim oType As Common.BExSB.BExSBMsg.EnumBEXSBState

        Select Case i
            Case "S"
                oType = Common.BExSB.BExSBMsg.EnumBEXSBState.Success
            Case "I"
                oType = Common.BExSB.BExSBMsg.EnumBEXSBState.Information
            Case "E"
                oType = Common.BExSB.BExSBMsg.EnumBEXSBState.Error
            Case "A"
                ' "A" maps to Warning, and any other letter, including an empty or Nothing value,
                ' falls through to Information.
                oType = Common.BExSB.BExSBMsg.EnumBEXSBState.Warning
            Case Else
                oType = Common.BExSB.BExSBMsg.EnumBEXSBState.Information
        End Select

        Return oType

    End Function

End Class
