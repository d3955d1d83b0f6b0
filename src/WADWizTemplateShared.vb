' Shared state and helpers for a template wizard. The configuration XML loaded by Init maps input
' type names to dialog paths. It also supplies the output generators. Templates are built through
' one shared factory: backend templates are written to a scratch file under TempDir and reloaded
' from there, and saved templates are written to a scratch file and then uploaded. Pattern
' templates are expanded by an XSLT taken from metadata or from a per-type file, and their pattern
' wrappers are stripped when no transform applies. The shared constructor creates the factory, but
' Init must run before any method that queries sXMLConfig.
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports Syncfusion.Shared.Base
Imports System.Windows.Forms

Imports com.sap.bi.et.Communication
Imports com.sap.bi.et.common.appl
Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.BExXMLServices
Imports com.sap.bi.et.wad.info
Imports com.sap.bi.et.wad.wadconst
Imports com.sap.bi.et.wad.WADBackend
Imports com.sap.bi.et.wad.pageobjects
Imports com.sap.bi.et.wad.WADSnapShots
Imports System.Diagnostics

Public Class WADWizTemplateShared
    Const cFNDir As String = ""
    Const cFNOut As String = "outtemplate.htm"
    Const cFNin As String = "intemplate.htm"
    Const cFNXMLout As String = "outputdata.xml"
    Const cFNXMLin As String = "inputdata.xml"
    ''' <summary>
    ''' Scratch file under TempDir where OpenTemplate writes the backend template's document text
    ''' before reloading it through the local factory.
    ''' </summary>
    Const cFNTempTemplate As String = "temptemplate.html"
    ''' <summary>
    ''' Scratch file under TempDir that UploadTemplate writes before handing it to the backend
    ''' upload.
    ''' </summary>
    Const cFNOutTempTemplate As String = "tempouttemplate.html"
    ''' <summary>
    ''' Lazily filled caches for RootDir and TempDir. An empty string means not yet computed, and
    ''' ResetTempDir restores that state for the temp directory.
    ''' </summary>
    Shared msRootDir As String = ""
    Shared msTempDir As String = ""

    ''' <summary>
    ''' Created once in the shared constructor and bound to msController. LoadTemplate, OpenTemplate
    ''' and FindTemplateType all build templates through it.
    ''' </summary>
    Public Shared msTemplateFactory As WebTemplateFactory
    Shared msController As UDController

    Const cTreeWorkbook As Byte = 1
    Const cTreeQuery As Byte = 2
    Const cTreeAlert As Byte = 3

    Const cIconWorkbook As Short = 686
    Const cIconQuery As Short = 245
    Const cIconAlert As Short = 820

    Const cGUIDWorkbook As Byte = 3
    Const cGUIDQuery As Byte = 18
    Const cGUIDAlert As Byte = 18

    ''' <summary>
    ''' Backing field of the sWorksetPage property, so both names reach the same template.
    ''' </summary>
    Public Shared sTemplate As WebTemplate

    Public Shared sLastOpenedFileName As String = ""

    Const cConfigLocationDefault As String = "NewDialogTree.xml"

    Public Shared sSAPConnection As BExSAPConnection

    ''' <summary>
    ''' Reports where the configuration came from. Init overwrites it with the -cfg value or the
    ''' resolved fallback, and sets it to a marker when every load fails.
    ''' </summary>
    Public Shared sConfigLocation As String = cConfigLocationDefault

    ''' <summary>
    ''' Filled by Init, and every XPath query in this class runs against it. If loading fails it
    ''' holds only an empty none element, so lookups find no node and fall back to their defaults.
    ''' </summary>
    Public Shared sXMLConfig As XmlDocument

    Public Shared TrcSwitch As TraceSwitch

    ''' <summary>
    ''' Dialog path nodes keyed by the type name exactly as passed, with case-sensitive keys, filled
    ''' by DialogPathNode unless reloading is forced.
    ''' </summary>
    Private Shared sDlgPAths As New Hashtable

    ''' <summary>
    ''' Set by OutputAssemblyInfo from the assembly's file version.
    ''' </summary>
    Public Shared sFileVersion As String

    ''' <summary>
    ''' Loads the file through the factory and accepts it only if its type name maps to a known
    ''' dialog path. The type name is then replaced by the mapped name: either an input map's new
    ''' name or the upper-cased original. Returns Nothing when loading fails or the type is unknown.
    ''' </summary>
    Public Shared Function FindTemplateType(ByVal iFilename As String) As WebTemplate
        Dim lEmsg As String = ""
        Dim lNewTypename As String = ""
        Dim lTemplate As WebTemplate = LoadTemplate(iFilename, lEmsg)
        If lTemplate Is Nothing OrElse Not IsKnownInputTypeName(lTemplate.CWTypeName, lNewTypename) Then Return Nothing
        lTemplate.CWTypeName = lNewTypename
        Return lTemplate
    End Function 'FindType


    ''' <summary>
    ''' Computed once from the entry assembly's directory and then served from msRootDir.
    ''' </summary>
    Public Shared ReadOnly Property RootDir() As String
        Get
            If msRootDir = "" Then
                msRootDir = BExFileServices.GetEntryAssemblyDirectory()
            End If
            Return msRootDir
        End Get
    End Property

    ''' <summary>
    ''' On first access, builds the wizard's temp folder path. Unless a stamp file there holds the
    ''' current assembly file version, it copies RootDir into the folder and rewrites the stamp. A
    ''' new build therefore refreshes the copy once, and later runs reuse it.
    ''' </summary>
    Public Shared ReadOnly Property TempDir() As String
        Get
            If msTempDir = "" Then
                msTempDir = BExFileServices.GetTempPathFN() + "TemplateWizard\"
                Dim lLastReadTms As Boolean = False
                Try
                    If File.Exists(msTempDir + "tmstmp.txt") Then
                        Dim lTmsFile As StreamReader = File.OpenText(msTempDir + "tmstmp.txt")
                        Dim lS As String = lTmsFile.ReadToEnd()
                        Dim lVersion As String = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly.Location).FileVersion().ToString()
                        ' The comparison is exact, so a stamp with a different version or any
                        ' extra characters forces a resynchronization.
                        If lS = lVersion Then
                            lLastReadTms = True
                        End If
                        lTmsFile.Close()
                    End If
                Catch ex As Exception
                    Log.Debug.Exception(" no timestamp or error reading", ex)
                End Try

                If Not lLastReadTms Then
                    ' The stamp is written only after synchronizing, so a synchronization that
                    ' throws never leaves a matching stamp behind.
                    BExFileServices.SynchronizeDirectoriesFN(RootDir, msTempDir, False, False, Nothing)
                    Try
                        ' A failed delete is ignored because the StreamWriter below overwrites the
                        ' file anyway.
                        File.Delete(msTempDir + "tmstmp.txt")
                    Catch ex As Exception
                    End Try
                    Try
                        Dim lSW As New StreamWriter(msTempDir + "tmstmp.txt")
                        lSW.Write(FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly.Location).FileVersion().ToString())
                        lSW.Close()
                    Catch ex As Exception
                        Log.Debug.Exception("$Error writing Timestamp", ex)
                    End Try
                    lLastReadTms = True
                End If
            End If
            Return msTempDir
        End Get
    End Property

    ''' <summary>
    ''' The next TempDir access recomputes the path and checks the stamp again.
    ''' </summary>
    Public Shared Sub ResetTempDir()
        msTempDir = ""
    End Sub ' ResetTempDir

    ''' <summary>
    ''' Returns Nothing on any factory failure and puts the exception text in iErrMsg. On success
    ''' iErrMsg is left unchanged.
    ''' </summary>
    Public Shared Function LoadTemplate(ByVal iFileName As String, ByRef iErrMsg As String) As WebTemplate
        Try
            Return msTemplateFactory.CreateTemplateFromFile(iFileName)
        Catch ex As Exception
            iErrMsg = ex.Message
            Return Nothing
        End Try
    End Function 'LoadTemplate

    ''' <summary>
    ''' Matches a dialogpath whose name equals the upper-cased type name. The XPath comparison is
    ''' case-sensitive, so names in the configuration must be stored in upper case to be found.
    ''' </summary>
    Private Shared Function IsKnownTypeName(ByVal iTypename As String) As Boolean
        Dim lDPath As XmlNode = sXMLConfig.SelectSingleNode("//tw:dialogpaths/tw:dialogpath[@name='" + iTypename.ToUpper + "']", BINamespaceManager.xmlnsmgr)
        If lDPath Is Nothing Then Return False
        Return True
    End Function 'IsKnownTypeName

    ''' <summary>
    ''' First consults the input type map: a matching entry supplies newtypename, which must itself
    ''' name a known dialog path. Without a map entry, the name is accepted if it is itself a dialog
    ''' path name, and it is returned upper-cased. Example: 'myType' with no map entry and a
    ''' dialogpath named MYTYPE gives True and eNewTypename 'MYTYPE'.
    ''' </summary>
    Private Shared Function IsKnownInputTypeName(ByVal iTypename As String, ByRef eNewTypename As String) As Boolean
        Dim lDPath As XmlNode = sXMLConfig.SelectSingleNode("//tw:inputtypemaps/tw:inputtypemap[@typename='" + iTypename.ToUpper + "']", BINamespaceManager.xmlnsmgr)
        If Not lDPath Is Nothing Then
            eNewTypename = BExXMLShared.ParseAttrStringVal(lDPath, "newtypename", "")
            ' Reached only after eNewTypename was assigned, so callers see the mapped name even
            ' when False is returned.
            If iTypename = "" Then Return False
            If Not IsKnownTypeName(eNewTypename) Then Return False
            Return True
        Else
            lDPath = sXMLConfig.SelectSingleNode("//tw:dialogpaths/tw:dialogpath[@name='" + iTypename.ToUpper + "']", BINamespaceManager.xmlnsmgr)
            If lDPath Is Nothing Then Return False
            eNewTypename = iTypename.ToUpper
            Return True
        End If
    End Function 'IsKnownInputType

    ''' <summary>
    ''' Runs before the first use of any shared member, so the factory exists for LoadTemplate and
    ''' OpenTemplate. It does not load the configuration; that is done by Init.
    ''' </summary>
    Shared Sub New()
        msController = New UDController
        msTemplateFactory = New WebTemplateFactory(msController)
    End Sub

    ''' <summary>
    ''' Lets the user pick a template, loads it from the backend, writes its document text to the
    ''' scratch file and reloads that file through the local factory. The caller therefore gets a
    ''' template rebuilt from text. The previous cursor is restored before each return.
    ''' </summary>
    Public Shared Function OpenTemplate(ByRef cMessage As String) As WebTemplate
        Dim FN As String
        Dim lCursor As Cursor = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        ' Resolves to the two-string overload, which fills FN with the chosen template name
        ' through ByRef.
        If OpenTemplate(FN, cMessage) Then
            Dim lT As WebTemplate = WADBackendTemplateServices.LoadTemplateBW(FN, " ", msTemplateFactory, "c:\", True, False)
            If lT Is Nothing Then
                Cursor.Current = lCursor
                Return Nothing
            End If

            ' Accessing TempDir here may trigger the one-time directory synchronization.
            Dim lFNTemp As String = TempDir() + cFNTempTemplate
            BExFileServices.StringToFileFN(lFNTemp, lT.ValidDocumentText)

            Dim lEmsg As String = ""
            Dim lTempTemplate As WebTemplate = LoadTemplate(lFNTemp, lEmsg)
            Cursor.Current = lCursor
            Return lTempTemplate
        End If
        Cursor.Current = lCursor
        Return Nothing
    End Function ' OpenTemplate

    ''' <summary>
    ''' Delegates with a fixed file name and discards the Boolean result, so failures show up only
    ''' in EMessage.
    ''' </summary>
    Public Shared Sub GenerateTemplate(ByVal iWorksetPage As WebTemplate, ByRef EMessage As String)
        GenerateTemplate(iWorksetPage, "nothing", EMessage, False)
    End Sub 'GenerateTemplate

    ''' <summary>
    ''' Writes the template's document text to iFileName. Any write error becomes False, with its
    ''' text in EMessage.
    ''' </summary>
    Public Shared Function GenerateTemplate(ByVal iWorksetPage As WebTemplate, ByVal iFileName As String, ByRef EMessage As String, Optional ByVal iToBW As Boolean = False) As Boolean
        Try
            BExFileServices.StringToFileFN(iFileName, iWorksetPage.ValidDocumentText)
            Return True
        Catch ex As Exception
            EMessage = ex.Message
            Return False
        End Try
    End Function 'GenerateTemplate

    ''' <summary>
    ''' Without a type, reads the outputgenerator of the outputfilter marked as default; with a
    ''' type, reads the one on its dialog path, upper-casing the name as IsKnownTypeName does.
    ''' Either way it falls back to WebTemplate.cmd when the attribute is missing.
    ''' </summary>
    Private Shared Function GetOutputGenerator(ByVal iType As String) As String
        If iType Is Nothing OrElse iType = "" Then
            Return BExXMLServices.BExXMLShared.ParseStringVal(sXMLConfig, "//tw:outputfilter[@default='true']/@outputgenerator", BINamespaceManager.xmlnsmgr, "WebTemplate.cmd")
        Else
            Return BExXMLServices.BExXMLShared.ParseStringVal(sXMLConfig, "//tw:dialogpaths/tw:dialogpath[@name='" + iType.ToUpper + "']/@outputgenerator", BINamespaceManager.xmlnsmgr, "WebTemplate.cmd")
        End If
    End Function 'GetOutputGenerator

    ''' <summary>
    ''' Returns the same path on every call, so each upload overwrites the previous scratch file.
    ''' </summary>
    Private Shared Function GetTempFilename() As String
        Return TempDir + cFNOutTempTemplate
    End Function 'GetTempFilename

    ''' <summary>
    ''' Makes sure a backend connection exists, asks the user for a save target, stamps the template
    ''' with the chosen technical name, writes it to the scratch file and uploads that file. Returns
    ''' False with a reason in aMessage if the connection fails, the dialog returns no context, the
    ''' write fails or the upload fails.
    ''' </summary>
    Public Shared Function UploadTemplate(ByVal iWorksetpage As WebTemplate, ByRef aMessage As String, ByRef aTemplateTechname As String, ByVal iForm As System.Windows.Forms.Form) As Boolean

        If Not CommunicationFactory.Connected Then
            WADOSDialogues.InitRfcConnection(True)
        End If
        ' Checked again because InitRfcConnection may leave the connection closed; no further
        ' attempt is made.
        If Not CommunicationFactory.Connected Then
            aMessage = "Connection to BW failed "
            Return False
        End If


        Dim lText As String
        Dim lWADObjectSaveContext As WADBackend.WADObjectSaveContext = WADOSDialogues.CallSaveDialogForTemplate(aTemplateTechname, lText, iForm, False)
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor



        If lWADObjectSaveContext Is Nothing Then
            aMessage = "Save operation cancelled/aborted"
            Return False
        End If

        ' Set before GenerateTemplate writes the file, so the uploaded text comes from the
        ' template carrying the chosen name.
        iWorksetpage.TechName = lWADObjectSaveContext.TechName
        Dim lFNTemp As String = GetTempFilename()

        ' On failure aMessage already holds the write error from GenerateTemplate.
        If Not GenerateTemplate(iWorksetpage, lFNTemp, aMessage, False) Then
            Return False
        End If
        If Not WADBackendTemplateServices.UploadTemplate(lFNTemp, lWADObjectSaveContext) Then
            aMessage = "Save operation failed"
            Return False
        End If

        aMessage = "Template Saved"
        Return True
    End Function 'UploadTemplate

    Public Shared Sub ClearStorage(ByVal worksetpage As WebTemplate)
    End Sub 'ClearStorage

    ''' <summary>
    ''' Builds a diagnostic string with each entry preceded by a line break. The configuration name
    ''' falls back to 'unknown', which is also what appears after Init has loaded the placeholder
    ''' document.
    ''' </summary>
    Public Shared Function AssemblyInfo() As String
        Dim lMsg As String = vbCrLf + "Location=" + Assembly.GetExecutingAssembly.Location
        lMsg += vbCrLf + "Build=" + FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly.Location).FileVersion()
        lMsg += vbCrLf + "CDir=" + Directory.GetCurrentDirectory()
        lMsg += vbCrLf + "ConfigLoc= " + sConfigLocation
        lMsg += vbCrLf + "Config= " + BExXMLShared.ParseStringVal(sXMLConfig, "//tw:TemplateWizardconfig/@name", BINamespaceManager.xmlnsmgr, "unknown")
        Return lMsg
    End Function

    ''' <summary>
    ''' Alias of the public sTemplate field.
    ''' </summary>
    Public Shared Property sWorksetPage() As WebTemplate
        Get
            Return sTemplate
        End Get
        Set(ByVal value As WebTemplate)
            sTemplate = value
        End Set
    End Property

    ''' <summary>
    ''' Opens a trace unless the host already traces under the WAD prefix, then logs environment
    ''' details and loads the configuration. It uses the -cfg argument if given, otherwise the
    ''' default name, and each path falls back to the resolved resource file. If the fallback also
    ''' fails, the user is told and a placeholder document is loaded, so later lookups find nothing
    ''' instead of throwing.
    ''' </summary>
    Public Shared Sub Init()
        If BExTrace.APPPrefix <> "WAD" Then
            BExTrace.OpenTrace("TWIZ", TraceLevel.Off, "0")
        End If
        Log.Push(DateTime.Now.ToLongDateString())
        Log.Push([Assembly].GetExecutingAssembly.FullName)

        ' Also sets sFileVersion as a side effect.
        OutputAssemblyInfo([Assembly].GetExecutingAssembly)


        Log.Push("cmdline=>" + Environment.CommandLine + "<")
        Log.Push("currentdir=>" + Environment.CurrentDirectory + "<")

        sXMLConfig = New BExXMLDoc
        Try
            If BExEnvironment.Commandline.HasArg("-cfg") Then
                Try
                    sConfigLocation = BExEnvironment.Commandline.ArgValue("-cfg", "")
                    Log.Push("$ get cmdline config from " + sConfigLocation)
                    sXMLConfig.Load(sConfigLocation)
                Catch ex As Exception
                    Log.Debug.Exception("$ config from env failed ", ex)
                    Log.Push("$ get cmdline config from " + sConfigLocation)
                    ' Fallback for an unloadable -cfg file. The casual-user pruning below applies
                    ' only on the no-argument fallback path.
                    sConfigLocation = BExFileServices.ResolveFilename(Resources.DialogConfigNewFile)
                    Log.Push("$ get config from " + sConfigLocation)
                    sXMLConfig.Load(sConfigLocation)
                End Try
            Else
                Try
                    sConfigLocation = cConfigLocationDefault
                    sXMLConfig.Load(sConfigLocation)
                Catch ex As Exception
                    sConfigLocation = BExFileServices.ResolveFilename(Resources.DialogConfigNewFile)
                    Log.Push("$ get config from " + sConfigLocation)
                    sXMLConfig.Load(sConfigLocation)
                    ' On a backend below the SP10 level, the PT_CASUAL_USER layout node is removed
                    ' from the fallback configuration. A configuration loaded directly from the
                    ' default name or from -cfg keeps it.
                    If Not Backend.isMinimumSP10 Then
                        Dim catLayoutnodes As XmlNode = sXMLConfig.SelectSingleNode("//tw:layoutnode[@typename='PT_CASUAL_USER']", BINamespaceManager.xmlnsmgr)
                        If Not catLayoutnodes Is Nothing Then
                            catLayoutnodes.ParentNode.RemoveChild(catLayoutnodes)
                        End If
                    End If
                End Try
            End If

        Catch ex As Exception
            ' Reached when a fallback load itself fails.
            Log.Debug.Assert(False, "No information provided", "")
            Log.Debug.Exception("$ Missing/Malformed Configuration File !", ex)
            Message.MsgBox("Fatal: Malformed or missing Configuration file " + sConfigLocation, MsgBoxStyle.OkOnly, Nothing)
            ' AssemblyInfo later shows this marker. Queries against the placeholder root then
            ' match no node.
            sConfigLocation = "--none--"
            sXMLConfig.LoadXml("<none/>")
        End Try

    End Sub 'Init

    ''' <summary>
    ''' A name is legal if it is _BLANK, if its item folder has a pattern XML file or a dialog path
    ''' file, or if WADcMetadata knows it through hasNonMItem with item class PAT or TPL. The checks
    ''' run in that order, and the empty name is rejected before any file access.
    ''' </summary>
    Public Shared Function IsLegalPatternTMPLName(ByVal iPatternTMPLName As String) As Boolean
        If iPatternTMPLName = "_BLANK" Then Return True ' that's always legal...
        If iPatternTMPLName = String.Empty Then Return False
        If File.Exists(BExFileServices.ResolveFilename(MakePatternTMPLFileName(iPatternTMPLName))) Then Return True
        If File.Exists(BExFileServices.ResolveFilename(MakePatternTMPLDialogFileName(iPatternTMPLName))) Then Return True
        If WADcMetadata.hasNonMItem(iPatternTMPLName) Then
            Dim lItemClass As String = WADcMetadata.getNonMItem(iPatternTMPLName).ItemClass
            If lItemClass = "PAT" Or lItemClass = "TPL" Then
                Return True
            End If
        End If
        Return False
    End Function ' IsLegalPatternTMPLName

    Public Shared Function MakePatternTMPLFileName(ByVal iName As String) As String
        ' Name ABC yields WADDirectories.WADMDLANGMDITEM followed by ABC\ABC.xml. The prefix must
        ' end with a separator for this to form a subfolder.
        Return WADDirectories.WADMDLANGMDITEM + iName + "\" + iName + ".xml"
    End Function ' MakePatternTMPLFileName   

    Public Shared Function MakePatternTMPLDialogFileName(ByVal iName As String) As String
        ' Per-type dialog path definition, read by DialogPathNode and checked by
        ' IsLegalPatternTMPLName.
        Return WADDirectories.WADMDLANGMDITEM + iName + "\DIALOGPATH.xml"
    End Function ' MakePatternTMPLDialogFileName   

    Public Shared Function MakePatternTMPLTransformFileName(ByVal iName As String) As String
        ' Per-type XSLT that ResolvePatternTMPLTransform reads when it does not use a metadata
        ' transform.
        Return WADDirectories.WADMDLANGMDITEM + iName + "\WIZARDEXPAND.xml"
    End Function ' MakePatternTMPLTransformFileName   

    ''' <summary>
    ''' Returns the version attribute of the type's dialog path node, or an empty string when the
    ''' node is missing; GetAttribute also returns empty when the attribute is absent.
    ''' </summary>
    Public Shared Function GetPatternVersion(ByVal iTypename As String) As String
        Dim lNode As XmlNode = DialogPathNode(iTypename)
        If lNode Is Nothing Then
            Return String.Empty
        Else
            Return CType(lNode, XmlElement).GetAttribute("version")
        End If
    End Function ' GetPatternVersion

    ''' <summary>
    ''' Reads the type's DIALOGPATH.xml and returns the dialogpath element whose name matches
    ''' exactly, with case mattering and no upper-casing as in the config lookups. Results are
    ''' normally cached per type name. The registry flag makes every call reread the file without
    ''' touching the cache. Missing files and load errors give Nothing.
    ''' </summary>
    Public Shared Function DialogPathNode(ByVal iTypeName As String) As XmlNode
        If iTypeName = String.Empty Then Return Nothing

        ' *** added in ID1P500131: allow developer to reload the pattern wizard file if he changed something in test ------
        Dim bMustReload As Boolean = BExRegistryServices.RegistryGetBool("WAD", "AlwaysReloadThePatternWizardFile", False)

        If Not bMustReload Then
            ' copied from the old implementation (cached version)
            If sDlgPAths.ContainsKey(iTypeName) Then
                Return CType(sDlgPAths(iTypeName), XmlNode)
            End If
            Dim lDPath As String = ""
            Try
                lDPath = BExFileServices.ResolveFilename(MakePatternTMPLDialogFileName(iTypeName))
                ' Returns before anything is cached, so a file added later is still found on a
                ' later call.
                If Not File.Exists(lDPath) Then
                    Return Nothing
                End If
                Dim lDsPtP As New BExXMLServices.BExXMLDoc
                lDsPtP.Load(lDPath)
                Dim lTypeNode As XmlNode = lDsPtP.SelectSingleNode("//tw:dialogpath[@name='" + iTypeName + "']", BINamespaceManager.xmlnsmgr)
                ' A file without a matching element caches Nothing, so later calls keep returning
                ' Nothing even if the file changes.
                sDlgPAths.Add(iTypeName, lTypeNode)
                Return lTypeNode
            Catch ex As Exception
                Log.Debug.Exception("$ Error accessing file: " + lDPath, ex)
                Return Nothing
            End Try
        Else
            Dim lDPath As String = ""
            Try
                lDPath = BExFileServices.ResolveFilename(MakePatternTMPLDialogFileName(iTypeName))
                If Not File.Exists(lDPath) Then
                    Log.Trace.Fail("requested file does not exist!", "")
                    Return Nothing
                End If

                Dim lDsPtP As New BExXMLServices.BExXMLDoc
                lDsPtP.Load(lDPath)
                Return lDsPtP.SelectSingleNode("//tw:dialogpath[@name='" + iTypeName + "']", BINamespaceManager.xmlnsmgr)
            Catch ex As Exception
                Log.Debug.Exception("$ Error accessing file: " + lDPath, ex)
                Return Nothing
            End Try
        End If

    End Function


    ''' <summary>
    ''' Replaces the template's XML with its pattern element, transforms it with the type's XSLT,
    ''' and sets TemplateType to 6. With no transform, or on any error, the initialpattern and
    ''' pattern elements are stripped instead. The result is False only when an error occurred.
    ''' </summary>
    Public Shared Function ExpandTemplate(ByVal iTemplate As WebTemplate) As Boolean
        Dim lTypename As String = iTemplate.CWTypeName
        If lTypename = String.Empty Then
            Log.Debug.Fail("NO TYPE!", "")
        End If

        Dim lFN As String = ""
        Try

            ' Resolved only so the error log can name the file. The transform itself comes from
            ' ResolvePatternTMPLTransform, which may use metadata instead.
            lFN = BExFileServices.ResolveFilename(MakePatternTMPLTransformFileName(lTypename))

            Dim lTransform As XmlDocument = ResolvePatternTMPLTransform(lTypename)
            If lTransform Is Nothing Then
                Log.Push("Strip initial pattern for PTT " + lTypename)
                Log.Trace.Fail("Strip initial pattern for PTT " + lTypename, "")
                StripInitialPattern(iTemplate)
                Return True
            End If

            ' The document is reduced to its first pattern element before the transform. A
            ' template without one fails here and ends in the catch, which strips the patterns.
            Dim lPattern As XmlNode = iTemplate.XML.SelectSingleNode("//bi:pattern", BINamespaceManager.xmlnsmgr)
            iTemplate.SetXMLFromStringDirect(lPattern.OuterXml)
            iTemplate.XML.TransformInplace(lTransform, New Xsl.XsltArgumentList())
            iTemplate.TemplateType = 6

            Return True

        Catch ex As Exception
            Log.Debug.Exception("$ Error accessing file/Transforming file: " + lFN, ex)
            Log.Trace.Exception(ex)
            StripInitialPattern(iTemplate)
            Return False
        End Try

    End Function ' ExpandTemplate

    ''' <summary>
    ''' Runs the same transform on a copy of the template XML and shows the result in Notepad
    ''' through a temporary .txt file, leaving the template unchanged. When no transform exists or
    ''' an error occurs, it strips the patterns from the original template as ExpandTemplate does.
    ''' </summary>
    Public Shared Function PreviewExpandTemplate(ByVal iTemplate As WebTemplate) As Boolean

        Dim lDoctoTransform As New BExXMLDoc
        ' Copied through OuterXml so the in-place transform works on a separate document.
        lDoctoTransform.LoadXml(iTemplate.XML.OuterXml)
        Dim lTypename As String = iTemplate.CWTypeName
        If lTypename = String.Empty Then
            Log.Debug.Fail("NO TYPE!", "")
        End If

        Dim lFN As String = ""
        Try

            lFN = BExFileServices.ResolveFilename(MakePatternTMPLTransformFileName(lTypename))

            Dim lTransform As XmlDocument = ResolvePatternTMPLTransform(lTypename)
            If lTransform Is Nothing Then
                Log.Push("Strip initial pattern for PTT " + lTypename)
                Log.Trace.Fail("Strip initial pattern for PTT " + lTypename, "")
                StripInitialPattern(iTemplate)
                Return True
            End If

            lDoctoTransform.TransformInplace(lTransform, New Xsl.XsltArgumentList())
            Dim lTempFN As String = BExFileServices.GetTempFileNameFN + ".txt"

            BExFileServices.StringToFileFN(lTempFN, lDoctoTransform.OuterXml)
            BExFileServices.ExecuteBatchFN("notepad", lTempFN, True, 5000)

        Catch ex As Exception
            Log.Debug.Exception("$ Error accessing file/Transforming file: " + lFN, ex)
            Log.Trace.Exception(ex)
            StripInitialPattern(iTemplate)
            Return False
        End Try

    End Function ' PreviewExpandTemplate

    ''' <summary>
    ''' Prefers the transform stored in metadata for the type under PTT and falls back to the
    ''' WIZARDEXPAND.xml file. The registry reload flag skips the metadata, so the file is read.
    ''' Malformed metadata text also falls through to the file. A missing or unparsable file gives
    ''' Nothing, which callers treat as having no transform.
    ''' </summary>
    Private Shared Function ResolvePatternTMPLTransform(ByVal iTypeName As String) As XmlDocument
        Dim lIPTE As WADcMetadata.MItemDataEntry = WADcMetadata.getItemData(iTypeName, "PTT", -1)
        ' *** added in ID1P500131: allow developer to reload the pattern wizard file if he changed something in test ------
        Dim bMustReload As Boolean = BExRegistryServices.RegistryGetBool("WAD", "AlwaysReloadThePatternWizardFile", False)

        If Not (lIPTE Is Nothing) And Not bMustReload Then
            Dim lTransform As String = lIPTE.Data
            Try
                Dim lTransformDoc As XmlDocument = New BExXMLServices.BExXMLDoc
                lTransformDoc.LoadXml(lTransform)
                Return lTransformDoc
            Catch ex As Exception
                Log.Debug.Exception("Malformed or Empty IPT for Typename=" + iTypeName, ex)
            End Try
        End If

        ' no mitem, try the default fs location
        Dim lFN As String = BExFileServices.ResolveFilename(MakePatternTMPLTransformFileName(iTypeName))
        ' Resolves the same name again, so this checks the same path that lFN holds.
        If Not File.Exists(BExFileServices.ResolveFilename(MakePatternTMPLTransformFileName(iTypeName))) Then
            Log.Debug.Exception("$ Warning: Transform file " + MakePatternTMPLTransformFileName(iTypeName) + " not found (This may be intended) ", Nothing)
            Return Nothing
        End If
        Dim lDP As New BExXMLServices.BExXMLDoc
        Try
            lDP.LoadFileFN(lFN)
        Catch ex As Exception
            Log.Debug.Exception("Malformed or Empty IPT File for Typename=" + iTypeName + " at " + lFN, ex)
            Return Nothing
        End Try

        Return lDP


    End Function 'ResolvePatternTMPLTransform

    ''' <summary>
    ''' Form.ActiveForm is Nothing when no form of this application is active, so the dialog may get
    ''' no owner.
    ''' </summary>
    Public Shared Function OpenQuery(ByRef QN As String, ByRef CN As String) As Boolean
        ' as a vba alternative, we provide this facility
        Return WADOSDialogues.OpenQuery(QN, CN, Form.ActiveForm)
    End Function ' OpenQuery

    Public Shared Function OpenView(ByRef VN As String) As Boolean
        ' as a vba alternative, we provide this facility
        Dim lComponentid As String
        Return WADOSDialogues.OpenView(VN, lComponentid, Form.ActiveForm)
    End Function ' OpenView

    ''' <summary>
    ''' Used by the one-argument OpenTemplate; aTN receives the chosen template name through ByRef.
    ''' </summary>
    Public Shared Function OpenTemplate(ByRef aTN As String, ByRef aMessage As String) As Boolean
        Return WADOSDialogues.OpenTemplate(aTN, aMessage, Form.ActiveForm)
    End Function ' Opentemplate

    ''' <summary>
    ''' Writes the assembly's name, path and file version to the trace and stores the version in
    ''' sFileVersion. A Nothing assembly writes nothing, and any exception is swallowed.
    ''' </summary>
    Public Shared Sub OutputAssemblyInfo(ByVal iAssembly As Assembly)
        Try

            If Not iAssembly Is Nothing Then
                BExTrace.Write("Assembly.FullName:" + vbTab + iAssembly.FullName + ControlChars.Lf)
                BExTrace.Write("Assembly.Path:" + vbTab + FileVersionInfo.GetVersionInfo(iAssembly.Location).FileName + ControlChars.Lf)
                sFileVersion = FileVersionInfo.GetVersionInfo(iAssembly.Location).FileVersion()
                BExTrace.Write("Assembly.Version:" + vbTab + sFileVersion)
                BExTrace.Write("-----------------------------------------------------" + ControlChars.Lf)

            End If

        Catch ex As Exception
            ' ignore exceptions, since we do not want to use this for a critical
            ' function like versioninfo
        End Try

    End Sub 'OutputAssemblyInfo

    ''' <summary>
    ''' Passes each initialpattern element, then each pattern element, to BExXMLShared.StripNode,
    ''' querying again after each step because each strip changes the document. Each loop ends only
    ''' when no such element is found, so StripNode must take the element out of the document.
    ''' </summary>
    Public Shared Sub StripInitialPattern(ByVal iTemplate As WebTemplate)
        Log.Debug.Assert((Not iTemplate Is Nothing), "No information provided", "")
        Dim lInitialPattern As XmlNode = iTemplate.XML.SelectSingleNode("//bi:initialpattern", BINamespaceManager.xmlnsmgr)
        While Not lInitialPattern Is Nothing
            ' when the First pattern is empty, our template is destroyed
            If lInitialPattern Is lInitialPattern.OwnerDocument.DocumentElement Then
                ' Resets the document to an empty bisp root in the namespace the queries use, so
                ' the following pattern loop finds no element.
                iTemplate.XML.LoadXml("<bi:bisp xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" />")
                Exit While
            End If
            BExXMLShared.StripNode(lInitialPattern)
            lInitialPattern = iTemplate.XML.SelectSingleNode("//bi:initialpattern", BINamespaceManager.xmlnsmgr)
        End While

        lInitialPattern = iTemplate.XML.SelectSingleNode("//bi:pattern", BINamespaceManager.xmlnsmgr)
        While Not lInitialPattern Is Nothing
            ' when the First pattern is empty, our template is destroyed
            If lInitialPattern Is lInitialPattern.OwnerDocument.DocumentElement Then
                ' Same reset for a pattern element at the root; the loop then stops because the
                ' new root has no pattern element.
                iTemplate.XML.LoadXml("<bi:bisp xmlns:bi=""http://xml.sap.com/2005/01/bi/wad/bisp"" />")
                Exit While
            End If
            BExXMLShared.StripNode(lInitialPattern)
            lInitialPattern = iTemplate.XML.SelectSingleNode("//bi:pattern", BINamespaceManager.xmlnsmgr)
        End While

    End Sub 'StripInitialPattern

End Class 'WADWizTemplateShared
