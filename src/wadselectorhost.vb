Imports com.sap.bi.et.selector
Imports com.sap.bi.et.selector.api
Imports com.sap.bi.et.wad.WADServices
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.common.appl.Log
Imports com.sap.bi.et.common.appl
Imports System.Xml
Imports com.sap.bi.et.wad.wadconst.BINamespaceManager
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.wizctrls
Imports com.sap.bi.et.common.bicommon
Imports com.sap.bi.et.wad.WADBackend

''' <summary>
''' This class provides services and methods to call the selector if it is used
''' in case of parameters.
''' </summary>
''' <remarks></remarks>
Public Class WADSelectorHost
    '   responsibility rollback! keep the selector independent from the template, 
    '   thus dont let it retrieve metadata. It gets generatedXML, and returns generatedXML.
    '   the interaction with the template has to be one level above.
    '   nothing happens in the template.

    Private mContext As ISelContext
    Private mSelectorDialog As BExSelectorDialog.SelUIDialog

    ''' <summary>
    ''' Replaced on every call to CallSelectorForContext, so it always refers to the most recent
    ''' dialog.
    ''' </summary>
    Private Shared mSelectorInstance As WADSelectorHost

    ''' <summary>
    ''' Two-level cache shared by all calls: the outer table is keyed by type string, and each
    ''' inner table is keyed by the trigger XmlElement. XmlElement keeps the default reference
    ''' equality, so a lookup only hits for the very same element object, not for an
    ''' equal-looking one.
    ''' </summary>
    Private Shared lTypeCacheHashtable As Hashtable = New Hashtable

    '#Region "Constructors & Destructors"
    '    'need to make constructors protected for inheritance.
    Protected Sub New()
        ' The constructor is protected, so hosts are created only inside
        ' CallSelectorForContext.
        MyBase.New()
    End Sub

#Region "Public Selector (Dialog) Interface"

    ''' <summary>
    ''' Call the Selector as modal dialog and return the result upon selector completion.
    ''' NOTE: if this call returns nothing, no OK was chosen by the user.
    ''' </summary>
    ''' <param name="iSelectorContext">Selector Context, as prepared by MapParameterTreeToSelectorContext</param>
    ''' <param name="iRequiresDynamicCall"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CallSelectorForContext(ByRef iSelectorContext As SelContext, ByRef iRequiresDynamicCall As Boolean, Optional ByVal iQueryName As String = Nothing) As ISelFullSelectedValues
        ' A fresh host and dialog are created for every call, so nothing from an earlier
        ' dialog carries over.
        mSelectorInstance = New WADSelectorHost()
        mSelectorInstance.mSelectorDialog = New BExSelectorDialog.SelUIDialog

        'Before deciding to call the selector for this object, we want to know if the object is a char or a struct.
        'If it is a structure, the defined VADs and hierarchies do refer to the structure, but they need to be filled 
        'depending on the variables that have already been filled, so this part has to be converted into a dynamic selector call,
        'which will be done at the template level.
        Dim lSelType As String
        ' Without a query name there is nothing to check against the backend. The object is
        ' then treated as a characteristic, so the dialog always opens.
        If Not iQueryName Is Nothing Then
            lSelType = WADBackendServices.CheckWhetherIsCharacteristicOrStructure(iQueryName, iSelectorContext.SelectionObject.TechName)
        Else
            lSelType = "CHARACTERISTIC"
        End If
        ' When the backend check gives Nothing, or any type other than CHARACTERISTIC or
        ' STRUCTURE, the function returns Nothing. The caller sees the same result as a
        ' cancelled dialog.
        If Not lSelType Is Nothing Then
            If lSelType.Equals("CHARACTERISTIC") Then
                ' The dialog gets the preselected values and the context here. On OK, its
                ' Selections are read back as the result.
                mSelectorInstance.mSelectorDialog.Selections = iSelectorContext.Selections
                mSelectorInstance.mSelectorDialog.SelectorContext = iSelectorContext
                Dim lContinue As Boolean

                'the following Unregister...() and Register...() pair has been introduced to avoid a side 
                'effect (loss of registration / unplugging of exception handling). This has to be disentangled from the 
                'selector itself, by the selector not being called as modal dialog (deep coupling between it and an 
                'exception), but by calling stages (showing the dialog and waiting for OK coming back), which has to be orchestrated
                'independently from the call to the selector and upon the calling side. Giving the selector a behaviour of being 
                'a modal dialog via a modal property (if that modal property is an absolut necessity, which is to be checked) and 
                'letting the selector communicate only its model (via Var Exit) would be a solution, where the calling side would 
                'have to handle the modal  property (showing the dialog).

                Handlers.UnRegisterUnhandledExceptionsHandlers()
                Try
                    ' Blocks until the dialog closes. True means the user confirmed with OK.
                    lContinue = mSelectorInstance.mSelectorDialog.ShowSelector()
                Finally
                    Handlers.RegisterUnhandledExceptionsHandlers()
                End Try

                If lContinue Then 'ok has been pressed
                    ' An OK with nothing chosen still returns a collection. Only Cancel gives
                    ' Nothing, which callers must treat as "leave the parameter unchanged".
                    Return mSelectorInstance.mSelectorDialog.Selections
                Else
                    Return Nothing
                End If
            ElseIf lSelType.Equals("STRUCTURE") Then
                'for structures, the call to the selector has to be done dynamically for
                'each member of the structure
                iRequiresDynamicCall = True
                ' Only this branch sets iRequiresDynamicCall, and it only ever sets it to
                ' True. Callers have to pass False in and check it whenever Nothing comes
                ' back.
                Return Nothing
            End If
        Else
            Return Nothing
        End If

    End Function

#End Region

#Region "Context Interface"

    ''' <summary>
    ''' Allow for the mapping of the Parameter + Object hierarchy to the structures used inthe selector.
    ''' This call returns a selector context.
    ''' </summary>
    ''' <param name="iParamInstance">param instance as it is used in the template's object tree.
    ''' </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function MapParameterTreeToSelectorContext(ByRef iParamInstance As WADcParameterInstance, ByRef iQueryName As String) As SelContext

        'tobe called from WADWizardControl. Needs to locate things in the template's object model.

        Dim lContextNode As XmlElement
        ' All XPaths resolved below are evaluated relative to this parameter context node.
        lContextNode = iParamInstance.ContextNode
        '' can we and SHALL we assume that the contextnodes CP attribute is set properly? if so, we dont have to bend our heads about local constants but can use a step'n'fetch search.
        Dim lType As String = lContextNode.GetAttribute("type")
        Dim lSELSnippetDocument As XmlDocument
        lSELSnippetDocument = WADSelectorIntegration.GetSELSnippetAsXmlDocument(lType)
        If lSELSnippetDocument Is Nothing Then
            Log.Trace.Fail("This does not make sense. Selector call without finding metadata for the type??", "")
        End If
        Dim iTriggerXmlElement As XmlElement
        ' The trigger element holds the bi:infoprovider and bi:infoobject children whose
        ' attributes are paths into the context node.
        iTriggerXmlElement = WADSelectorIntegration.GetTriggerXmlElementForParam(iParamInstance)

        Dim lInfoObjectName As String
        Dim lInfoProviderName As String
        Dim lInfoProviderSource As String
        Dim lIpConxtNode As XmlNode
        Dim lIoConxtNode As XmlNode
        ' Without a bi:infoprovider child, the provider name stays Nothing and the default
        ' context is built without a provider.
        lIpConxtNode = iTriggerXmlElement.SelectSingleNode("bi:infoprovider", xmlnsmgr)
        If TypeOf lIpConxtNode Is XmlElement Then
            lInfoProviderSource = CType(lIpConxtNode, XmlElement).GetAttribute("source")
            '' convert this to an XPath to feed into search
            Dim lIScXpath As String
            If Not lInfoProviderSource Is Nothing AndAlso Not lInfoProviderSource.Equals(String.Empty) Then
                lIScXpath = WADSelectorIntegration.ConvertPathToXPathAddingBiParamIfNecessary(lInfoProviderSource, iParamInstance)
            End If
            If lIScXpath Is Nothing OrElse lIScXpath.Equals(String.Empty) Then
                Log.Trace.Fail("Metadata or conversion are incorrect, can´t find Infoprovider information for selector.", "")
            End If
            lIpConxtNode = lContextNode.SelectSingleNode(lIScXpath, xmlnsmgr)
            If TypeOf lIpConxtNode Is XmlElement Then
                lInfoProviderName = CType(lIpConxtNode, XmlElement).GetAttribute("value")
            End If
            ' A missing provider node gives Nothing, and a provider value of "%NV%" is treated
            ' the same way. Both show warning A40 and return Nothing instead of a context, so
            ' callers must check for Nothing.
            If lInfoProviderName Is Nothing Or lInfoProviderName = "%NV%" Then
                Message.Warning("A40", "Can not call the value help without a infoprovider. Please assign a valid dataprovider.")
                Return Nothing
            Else
                Dim lDP As IWebDataProvider
                lDP = WebTemplateFactory.CurTemplate.FindDataProvByName(lInfoProviderName)
                If lDP Is Nothing Then
                    Log.Trace.Fail("Unable to find a dataprovider, can not call Selector.", "")
                End If
                lInfoProviderName = lDP.TechnicalName
                ' The initial state decides which name the selector gets: the query seed for
                ' queries and planning views, or the technical name for views.
                Select Case lDP.InitialStateType
                    Case IWebDataProvider.EnumDataDPInitialStateType.InitialStateDataQuery, _
                            IWebDataProvider.EnumDataDPInitialStateType.InitialStateOlapQuery
                        ' do nothing, its okay as it is (otherquery already fills querytemplate)
                        Dim lQueryGuid, lQueryText, lWarnTypeS, lQueryOlapTemplate, lQuerySeed As String
                        Dim lQueryIsOpen As Boolean
                        Dim lNumOpenIr As Integer
                        WADBackendServices.CheckQueryProperties(lInfoProviderName, _
                                                                Nothing, _
                                                                False, _
                                                                True, _
                                                                True, _
                                                                lQueryGuid, _
                                                                lQueryText, _
                                                                lQueryIsOpen, _
                                                                lQueryOlapTemplate, _
                                                                lQuerySeed, _
                                                                lWarnTypeS, _
                                                                lNumOpenIr)
                        '' we need to fetch the seed and use it not the provider name!
                        iQueryName = lInfoProviderName
                        ' iQueryName is ByRef and gets the query's technical name, which
                        ' CallSelectorForContext then uses for the characteristic/structure
                        ' check. The selector itself gets the query seed, not the provider
                        ' name.
                        lInfoProviderName = lQuerySeed
                    Case IWebDataProvider.EnumDataDPInitialStateType.InitialStateOlapView, _
                            IWebDataProvider.EnumDataDPInitialStateType.InitialStateDataView
                        ' do nothing either, different from the above in that way, that the Querytechname *is* the seed (cf. WebTemplate.createquerytemplate insiide the corresponding function for case querytyptemplate.
                        lInfoProviderName = lDP.TechnicalName
                    Case IWebDataProvider.EnumDataDPInitialStateType.InitialStateFromOlapPlanningView
                        ' shouldnt make a difference, as in the case of planview the technical name is a guid, != the Query's seed (cf. wwebtemplate.createquerytemplate inside case=othertemplate)
                        lInfoProviderName = WADBackendServices.GetQueryFromView(lInfoProviderName)
                        Dim lQueryGuid, lQueryText, lWarnTypeS, lQueryOlapTemplate, lQuerySeed As String
                        Dim lQueryIsOpen As Boolean
                        Dim lNumOpenIr As Integer
                        WADBackendServices.CheckQueryProperties(lInfoProviderName, _
                                                                Nothing, _
                                                                False, _
                                                                True, _
                                                                True, _
                                                                lQueryGuid, _
                                                                lQueryText, _
                                                                lQueryIsOpen, _
                                                                lQueryOlapTemplate, _
                                                                lQuerySeed, _
                                                                lWarnTypeS, _
                                                                lNumOpenIr)
                        '' we need to fetch the seed and use it not the provider's technical name, cf. webtemplate.createquerytemplate!
                        iQueryName = lInfoProviderName
                        lInfoProviderName = lQuerySeed
                    Case IWebDataProvider.EnumDataDPInitialStateType.InitialStateOlapPresentation, _
                            IWebDataProvider.EnumDataDPInitialStateType.InitialStateStaticData, _
                            IWebDataProvider.EnumDataDPInitialStateType.InitialStateUserDefined
                        Log.Trace.Fail("NYI", "")
                    Case Else
                        Log.Trace.Fail("unexpected type for DPInitialState", "")
                        ' Clearing the name makes the context get built without a provider.
                        lInfoProviderName = Nothing
                End Select
            End If
        End If
        ': infoobject mapping
        lIoConxtNode = iTriggerXmlElement.SelectSingleNode("bi:infoobject", xmlnsmgr)
        If TypeOf lIoConxtNode Is XmlElement Then
            Dim lIoConxtXpath As String = CType(lIoConxtNode, XmlElement).GetAttribute("parametervalue")
            Dim lAbsoluteIoConxtXPath As String
            ' convert it into absolute path, then resolve it
            If Not lIoConxtXpath Is Nothing AndAlso Not lIoConxtXpath.Equals(String.Empty) Then
                lAbsoluteIoConxtXPath = WADSelectorIntegration.ConvertPathToXPathAddingBiParamIfNecessary(lIoConxtXpath, iParamInstance)
            End If
            If lAbsoluteIoConxtXPath Is Nothing OrElse lAbsoluteIoConxtXPath.Equals(String.Empty) Then
                Log.Trace.Fail("Metadata or conversion are incorrect, can´t find Infoobject information for selector.", "")
            End If
            ' fetch infoobject from object tree
            lIoConxtNode = lContextNode.SelectSingleNode(lAbsoluteIoConxtXPath, xmlnsmgr)
            If TypeOf lIoConxtNode Is XmlElement Then
                lInfoObjectName = CType(lIoConxtNode, XmlElement).GetAttribute("value")
            End If

            ' GetAttribute returns an empty string for a missing attribute. So Nothing here
            ' means only that the resolved node was absent or not an element, and an empty
            ' value passes on to the context.
            If lInfoObjectName Is Nothing Then
                Message.Warning("A41", "Can not call the value help without an infoobject. Please assign a valid characteristic or structure.")
                Return Nothing
            End If
        End If
        '' check: if null, we can only assume it is a default context anyway (the trigger XMLElement gives us the hint that it shouldnt maybe.
        Dim lSelectorContext As SelContext

        ' An empty or missing provider name falls back to the context overload without a
        ' provider.
        If Not lInfoProviderName Is Nothing AndAlso Not lInfoProviderName.Equals(String.Empty) Then
            lSelectorContext = SELContextFactory.GetDefaultContext(SELTCaller.SELC_WEBWADTREE, lInfoObjectName, lInfoProviderName)
        Else
            lSelectorContext = SELContextFactory.GetDefaultContext(SELTCaller.SELC_WEBWADTREE, lInfoObjectName)
        End If

        'set text type to be designtime compatible (WAD Name semantic)
        lSelectorContext.SelectorType = SELTSelectorType.SELT_WAD_COMPLEX
        ' Modal mode matches ShowSelector being awaited in CallSelectorForContext.
        lSelectorContext.ExecutionMode = SELTExecutionMode.SELT_MODAL
        lSelectorContext.DisplayFormat = SELTPresentation.SELC_TECH_NAME '  DISP_KEYONLY
        lSelectorContext.AllowExpandCollapse = False

        '' Find the context object (assuming only one)
        '' get the inner stuff, i.e. the value, valuelist and multivalue out and map them to the selector context.
        '' Clear the selector context selections, then copy the selected ones into it.
        Dim lSelectorMapping As SelectorMapping
        ' Must run before PrepareSelectionFromTree. It sets SingleValueXPath and SelectorMode,
        ' which that method reads, and it sets the multiplicities on the context's selection
        ' object.
        lSelectorMapping = AdjustContextPreparingSelectorMapping(lType, iTriggerXmlElement, iParamInstance, lSelectorContext)
        PrepareSelectionFromTree(lSelectorContext, lContextNode, lSelectorMapping)
        Return lSelectorContext

    End Function

    ''' <summary>
    ''' Determines which XPath has to be used to find the single/multi values part of the parameters taken from the tree.
    ''' Then use it to fetch the value.
    ''' </summary>
    ''' <param name="iResult"></param>
    ''' <param name="iParamInstance"></param>
    ''' <returns></returns>
    ''' <remarks>Selector result mapping</remarks>
    Public Shared Function MapSelectorResultToParameterValue(ByRef iResult As ISelFullSelectedValues, _
                                            ByRef iParamInstance As WADcParameterInstance) As String
        Dim lNode As XmlElement = iParamInstance.ContextNode
        Dim lType As String = lNode.GetAttribute("type")
        Dim lSELSnippetDocument As XmlDocument
        lSELSnippetDocument = WADSelectorIntegration.GetSELSnippetAsXmlDocument(lType)
        If lSELSnippetDocument Is Nothing Then
            Log.Trace.Fail("This does not make sense. Selector call without finding metadata for the type??", "")
        End If
        Dim iTriggerXmlElement As XmlElement
        iTriggerXmlElement = WADSelectorIntegration.GetTriggerXmlElementForParam(iParamInstance)
        ' This only reads the cache and does not build a mapping. It finds one only if
        ' MapParameterTreeToSelectorContext already ran for this type and for the same trigger
        ' element object. Otherwise lSelectorMapping is Nothing when SelectorMode is read.
        Dim lSelectorMapping As SelectorMapping = GetSelectorMappingFor(lType, iTriggerXmlElement)

        '' is there a mode at all? (single/multiple/maybe list of singles/multiples?)
        '' for now, just single = value mapping
        Select Case lSelectorMapping.SelectorMode
            Case SelectorMapping.SelectorMappingMode.SingleValue
                Log.Trace.Assert(iResult.Count <= 1, "how many result lines can you put in a single value??")
                ' The dialog was confirmed with no value, so the parameter is cleared to an
                ' empty string.
                If iResult.Count = 0 Then
                    '' fill in an emptystring, otherwise there wont be a changeevent fired (have to make sure to put a new string in, as else the changeevent wont be raised as well (no change at all, strings are immutable!
                    Return ""
                Else
                    Dim lSV As ISelFullSelectedValue
                    lSV = iResult.Item(0)
                    ' Type strings containing VARIABLE, and any operator other than EQ, take
                    ' the NC values. A compound type with an EQ selection takes the converted
                    ' values.
                    If IsNonCompoundCase(lNode, lType) OrElse Not lSV.ValueOperator.Equals(SelOperator.GetSelOptOperatorType(SELTOperatorType.SELC_EQ)) Then
                        ' Only the leading "0" of the infoobject name decides between external
                        ' and internal value. This check is the same in both branches.
                        If lSV.InfoObjectName.StartsWith("0") Then
                            '' for now, just fetching the values will have to do as spec'ed, not working with keys.
                            Return lSV.ValueLowExtNC '' nc == not converted if conversion fail it returns what it was given, i.e. the original string
                        Else
                            Return lSV.ValueLowIntNC
                        End If
                    Else
                        If lSV.InfoObjectName.StartsWith("0") Then
                            Return lSV.ValueLowExt
                        Else
                            Return lSV.ValueLowInt
                        End If
                    End If
                End If
            Case Else
                ' Also reached when SelectorMode was never set (0) or is MultipleSingleValue.
                ' The function then returns Nothing.
                Log.Trace.Fail("unknown selector type", "")
        End Select
    End Function

    ''' <summary>
    ''' Adjusts the selector context depending on whether the selector is called in a parameter context separately or 
    ''' as part of a compound item.
    ''' NOTE: parameter context is verified by a non compound type (it has to start with parameter
    ''' prefix and have a variable key, the type concatenation of WillBe-Parameter indicate compound)
    ''' NOTE: this method is likely to be changed to be part of the selector.
    ''' </summary>
    ''' <param name="iContext"></param>
    ''' <param name="iType"></param>
    ''' <remarks></remarks>
    Private Shared Function IsNonCompoundCase(ByRef iContext As XmlElement, _
                            ByVal iType As String) As Boolean
        '' bail-out referentiality dependency exception: this is a precaution for the selector. It is not 
        ''clear how the selector will use these and if infos like this one might not be contained in the
        ''selector context.
        If iType.IndexOf("VARIABLE") > -1 Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region "PrepareSelection"
    ''' <summary>
    ''' Takes the target SelContex from the collection and adds and initial selection as presented by the parameter
    ''' instance values.
    ''' </summary>
    ''' <param name="iSelectorContext"></param>
    ''' <param name="iContextNode"></param>
    ''' <param name="iSelectorMapping"></param>
    ''' <remarks></remarks>
    Private Shared Sub PrepareSelectionFromTree(ByRef iSelectorContext As SelContext, _
                                                ByRef iContextNode As XmlElement, _
                                                ByRef iSelectorMapping As SelectorMapping)
        ' Existing selections are cleared first, so the dialog shows at most the parameter's
        ' current value.
        iSelectorContext.Selections.Clear()
        Dim lValueNode As XmlNode
        Dim lSV As ISelFullSelectedValue
        Dim lAttrValue As String
        Select Case iSelectorMapping.SelectorMode
            Case SelectorMapping.SelectorMappingMode.SingleValue
                lValueNode = iContextNode.SelectSingleNode(iSelectorMapping.SingleValueXPath, xmlnsmgr)
                If TypeOf lValueNode Is XmlElement Then
                    lAttrValue = CType(lValueNode, XmlElement).GetAttribute("value")
                    ' A missing or empty value leaves the selections empty, and the dialog
                    ' opens with nothing preselected.
                    If Not lAttrValue Is Nothing AndAlso Not lAttrValue.Equals(String.Empty) Then
                        lSV = iSelectorContext.Selections.CreateSelectedValue
                        lSV.InfoObjectName = iSelectorContext.SelectionObject.TechName
                        ' The stored value is used as both the internal key and the display
                        ' text, as a single included EQ value.
                        lSV.ValueLowInt = lAttrValue
                        lSV.ValueLowText = lAttrValue
                        lSV.LowFlag = SELTLowHighFlag.SELC_LOW_FIELD
                        lSV.ValueSign = "I"
                        lSV.ValueOperator = "EQ"
                        iSelectorContext.Selections.Add(lSV)
                        ' Exactly one value is ever added. Any other path leaves the
                        ' selections empty.
                        Exit Sub
                    End If
                End If
            Case Else
                ' Modes other than SingleValue add no preselection.
                Log.Trace.Fail("NIY", "")
        End Select
    End Sub


#End Region

#Region "One for all hack- enable all selector mappings"
    ''' <summary>
    ''' We try to make it universal by providing it at least in the main template and the item- and command
    ''' templates. How to do this: find the trigger element, create a copy of it, detach it and append it renamed
    ''' to ourselves (the container). Now we can add a fake parameter corresponding to the Param + object hierarchy
    ''' in the tree. Its name can be a wildcard.
    ''' </summary>
    ''' <param name="iType"></param>
    ''' <param name="iTriggerXmlElement"></param>
    ''' <param name="iParamInstance"></param>
    ''' <param name="iContext"></param>
    ''' <remarks>NOTE: this function is tailored to fit the schema definition for input selectors only.
    ''' Other selector inputs (future usage!) will have to adapt this.</remarks>
    Private Shared Function AdjustContextPreparingSelectorMapping(ByVal iType As String, _
                                                 ByRef iTriggerXmlElement As XmlElement, _
                                                 ByRef iParamInstance As WADcParameterInstance, _
                                                 ByRef iContext As SelContext) As SelectorMapping
        '' first, to ease the life of service clients, we remove the parameter selection and replace it with
        '' fake types of values to enable multiple selectors on object-values just by using one type.
        Dim lSelectorMapping As SelectorMapping = GetSelectorMappingFor(iType, iTriggerXmlElement)
        ' A cached mapping is reused only when it has no wildcard. A wildcard mapping's
        ' virtual path belongs to one parameter instance, so it is rebuilt for the current
        ' instance on every call and replaces the cache entry.
        If lSelectorMapping Is Nothing OrElse lSelectorMapping.HasWildCard Then
            ' The flag is compared case-insensitively, so both "x" and "X" enable the
            ' per-instance mapping.
            If iTriggerXmlElement.HasAttribute("forallinstances") AndAlso iTriggerXmlElement.GetAttribute("forallinstances").ToUpper.Equals("X") Then
                lSelectorMapping = New SelectorMapping(iType, iTriggerXmlElement, iParamInstance)
                AddSelectorMappingToCacheReplacing(iType, iTriggerXmlElement, lSelectorMapping)
            Else
                lSelectorMapping = New SelectorMapping(iType, iTriggerXmlElement)
                AddSelectorMappingToCacheReplacing(iType, iTriggerXmlElement, lSelectorMapping)
            End If
        End If
        Dim lValueNode As XmlNode
        ' look for single value selection
        lValueNode = iTriggerXmlElement.SelectSingleNode(".//bi:single_value_selection", xmlnsmgr)
        If lValueNode Is Nothing Then
            ' XPaths are reassigned on every call, even for a mapping that came from the
            ' cache.
            lSelectorMapping.SingleValueXPath = Nothing
        ElseIf TypeOf lValueNode Is XmlNode Then
            Dim lAttrValue As String = CType(lValueNode, XmlElement).GetAttribute("parameter")
            If Not lAttrValue Is Nothing AndAlso Not lAttrValue.Equals(String.Empty) Then
                If Not iParamInstance Is Nothing Then
                    Dim lSubPath As String
                    ' Leading steps for unnamed params are stripped, and each removes 19
                    ' characters. For example, bi:param[@name=""]/bi:param[@name="A"] becomes
                    ' bi:param[@name="A"].
                    lSubPath = iParamInstance.getParamXPathBelowContext()
                    While lSubPath.StartsWith("bi:param[@name=""""]/")
                        lSubPath = lSubPath.Substring("bi:param[@name=""""]/".Length)
                    End While
                    lSelectorMapping.SingleValueXPath = lSubPath
                Else
                    ' Without a parameter instance, the path in the metadata's parameter
                    ' attribute is converted instead of the instance's own path.
                    lSelectorMapping.SingleValueXPath = WADSelectorIntegration.ConvertPathToXPathAddingBiParamIfNecessary(lAttrValue, iParamInstance)
                End If
                ' Only this branch sets SelectorMode, so any other metadata leaves it at 0.
                lSelectorMapping.SelectorMode = SelectorMapping.SelectorMappingMode.SingleValue
            Else
                Log.Trace.Fail("Metadata for item/command " & iType & " are incorrect it seems. They lack a 'parameter' attribute value in the 'bi:single_value_selection' of trigger path '" & iTriggerXmlElement.GetAttribute("parameter") & "'.", "")
            End If
        End If
        lValueNode = iTriggerXmlElement.SelectSingleNode(".//bi:multiple_single_value_selection", xmlnsmgr)
        If lValueNode Is Nothing Then
            lSelectorMapping.MultipleSingleValueXPath = Nothing
            lSelectorMapping.MultipleSingleValueListXPath = Nothing
        ElseIf TypeOf lValueNode Is XmlNode Then
            '  multiple_single_selections do NOT necessarily contain information about the 
            '   SingleValuelist infoobjects or if theyre multiple, they do only by claiming them to be. so we cant rely on them being in the xpath *nor* xml! 
            Dim lMultipleSelectionElement As XmlElement = CType(lValueNode, XmlElement)
        End If
        'further decisions are made depending on the selections available in the trigger xmls
        'some of them allow a single- or even mutiple selections
        '' what about ranges????
        If Not lSelectorMapping.SingleValueXPath Is Nothing Then
            iContext.SelectionObject.ValueMultiplicity = SELTMultiplicity.SELT_MULT_ONE
            iContext.SelectionObject.RangeMultiplicity = SELTMultiplicity.SELT_MULT_ONE
            iContext.SelectionObject.HierMultiplicity = SELTMultiplicity.SELT_MULT_ONE
            iContext.SelectionObject.UseConcatenatedValue = True
        ElseIf Not lSelectorMapping.MultipleSingleValueXPath Is Nothing AndAlso Not lSelectorMapping.MultipleSingleValueListXPath Is Nothing Then
            iContext.SelectionObject.ValueMultiplicity = SELTMultiplicity.SELT_MULT_ALL
            iContext.SelectionObject.RangeMultiplicity = SELTMultiplicity.SELT_MULT_ALL
            iContext.SelectionObject.HierMultiplicity = SELTMultiplicity.SELT_MULT_ALL
            iContext.SelectionObject.UseConcatenatedValue = True
        Else
            Log.Trace.Fail("Inconsistency in implementation between metadata and code.", "")
        End If

        ' These switches apply whatever the multiplicity is, so hierarchies are always off.
        iContext.SelectionObject.AllowHierarchies = False
        iContext.SelectionObject.AllowHistory = True
        iContext.SelectionObject.AllowFavourites = True
        iContext.SelectionObject.AllowValueHelp = True
        iContext.SelectionObject.AllowValues = True
        Return lSelectorMapping

    End Function


    ''' <summary>
    ''' Returns Nothing when either the type or this exact trigger element is not in the cache.
    ''' </summary>
    Private Shared Function GetSelectorMappingFor(ByRef iType As String, ByRef iTrigger As XmlElement) As SelectorMapping
        If lTypeCacheHashtable.ContainsKey(iType) Then
            Dim lTypeHashtable As Hashtable
            lTypeHashtable = CType(lTypeCacheHashtable(iType), Hashtable)
            If lTypeHashtable.ContainsKey(iTrigger) Then
                Return CType(lTypeHashtable(iTrigger), SelectorMapping)
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Hashtable.Add throws on an existing key, so an existing entry is removed before the new
    ''' mapping is added.
    ''' </summary>
    Private Shared Sub AddSelectorMappingToCacheReplacing(ByRef iType As String, ByRef iTrigger As XmlElement, ByRef iSelectorMapping As SelectorMapping)
        Log.Trace.Assert(iSelectorMapping IsNot Nothing, "No information provided")
        Log.Trace.Assert(iType IsNot Nothing AndAlso Not iType.Equals(String.Empty), "No information provided")
        Log.Trace.Assert(iTrigger IsNot Nothing, "No information provided")
        Dim lTypeHashtable As Hashtable
        If lTypeCacheHashtable.ContainsKey(iType) Then
            lTypeHashtable = CType(lTypeCacheHashtable(iType), Hashtable)
        Else
            lTypeHashtable = New Hashtable
            ' The inner table for a type is created the first time a mapping for that type is
            ' stored.
            lTypeCacheHashtable.Add(iType, lTypeHashtable)
        End If

        If lTypeHashtable.ContainsKey(iTrigger) Then
            lTypeHashtable.Remove(iTrigger)
            lTypeHashtable.Add(iTrigger, iSelectorMapping)
        Else
            lTypeHashtable.Add(iTrigger, iSelectorMapping)
        End If
    End Sub

    ''' <summary>
    ''' Holds the XPaths that locate a parameter's value nodes for one type and trigger element.
    ''' A wildcard mapping is additionally bound to one concrete parameter instance.
    ''' </summary>
    Private Class SelectorMapping
        Private lTriggerXmlElement As XmlElement
        Private lType As String
        Private lVirtualPath As String
        Private lParamInstance As WADcParameterInstance
        Private lMode As Integer
        Private lMultipleSingleValueListXPath As String
        Private lMultipleSingleValueXPath As String
        Private lSingleValueXPath As String
        Enum SelectorMappingMode
            SingleValue = 1
            MultipleSingleValue = 2
        End Enum

        ''' <summary>
        ''' Used for forallinstances triggers. The virtual path is computed here from the given
        ''' instance.
        ''' </summary>
        Public Sub New(ByVal iType As String, ByRef iTriggerWithWildcard As XmlElement, ByRef iParamInstance As WADcParameterInstance)
            'cache them
            lTriggerXmlElement = iTriggerWithWildcard
            lType = iType
            lParamInstance = iParamInstance
            calculateVirtualPathIfNecessary()
        End Sub

        ''' <summary>
        ''' Used for ordinary triggers. The virtual path stays Nothing, so HasWildCard is False.
        ''' </summary>
        Public Sub New(ByVal iType As String, ByRef iTrigger As XmlElement)
            'cache them
            lTriggerXmlElement = iTrigger
            lType = iType
            If lTriggerXmlElement.HasAttribute("forallinstances") AndAlso lTriggerXmlElement.GetAttribute("forallinstances").ToUpper.Equals("X") Then
                Log.Trace.Fail("incorrect implementation, 'forallinstances' should only call the constructor with a WADcMDParam instance", "")
            End If
        End Sub

        ''' <summary>
        ''' A virtual path exists only when forallinstances is X and an instance is present. In
        ''' every other case it is Nothing.
        ''' </summary>
        Private Sub calculateVirtualPathIfNecessary()
            If lTriggerXmlElement.HasAttribute("forallinstances") AndAlso lTriggerXmlElement.GetAttribute("forallinstances").ToUpper.Equals("X") Then
                If Not ConcreteParamInstance Is Nothing Then
                    Dim lVirtPath As String = ConcreteParamInstance.getParamXPathBelowContext()
                    While lVirtPath.StartsWith("bi:param[@name=""""]/")
                        lVirtPath = lVirtPath.Substring("bi:param[@name=""""]/".Length)
                    End While
                    lVirtualPath = lVirtPath
                Else
                    Log.Trace.Fail("Error: no WADcParameterInstance provided, but wildcard is there - can´t calculate.", "")
                End If
            Else
                lVirtualPath = Nothing
            End If
        End Sub

        Public Property ConcreteParamInstance() As WADcParameterInstance
            Get
                Return lParamInstance
            End Get
            Set(ByVal Value As WADcParameterInstance)
                lParamInstance = Value
                ' Setting a new instance recomputes the virtual path, so the two always match.
                calculateVirtualPathIfNecessary()
            End Set
        End Property

        ''' <summary>
        ''' Holds a SelectorMappingMode value and stays 0 until assigned.
        ''' </summary>
        Public Property SelectorMode() As Integer
            Get
                Return lMode
            End Get
            Set(ByVal Value As Integer)
                lMode = Value
            End Set
        End Property

        Public ReadOnly Property HasWildCard() As Boolean
            Get
                ' Comparing a String to Nothing with <> treats Nothing like an empty string,
                ' so both count as no wildcard.
                Return lVirtualPath <> Nothing AndAlso Not lVirtualPath.Equals(String.Empty)
            End Get
        End Property

        Public Property MultipleSingleValueListXPath() As String
            Get
                Return lMultipleSingleValueListXPath
            End Get
            Set(ByVal Value As String)
                lMultipleSingleValueListXPath = Value
            End Set
        End Property

        Public Property MultipleSingleValueXPath() As String
            Get
                Return lMultipleSingleValueXPath
            End Get
            Set(ByVal Value As String)
                lMultipleSingleValueXPath = Value
            End Set
        End Property

        Public Property SingleValueXPath() As String
            Get
                Dim lResult As String
                ' For a wildcard mapping the virtual path wins. A value assigned through the
                ' setter is stored but not returned.
                If HasWildCard Then
                    lResult = lVirtualPath
                Else
                    lResult = lSingleValueXPath
                End If
                Return lResult
            End Get
            Set(ByVal Value As String)
                lSingleValueXPath = Value
            End Set
        End Property
    End Class

#End Region

End Class
