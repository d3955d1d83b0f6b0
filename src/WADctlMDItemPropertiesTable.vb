' Shows an XML item node in a property grid by building a parameter instance for the item's BI
' context element. Every instance subscribes in its constructor to one shared ReAttach event.
' RaiseReAttach therefore asks all live tables showing a given node to rebuild their grid.
' Terminate removes the subscription; until it is called, the shared event keeps the instance
' referenced and notified.
Imports System.Xml
Imports com.sap.bi.et
Imports com.sap.bi.et.common
Imports com.sap.bi.et.common.appl

Partial Public Class WADctlMDItemPropertiesTable

    Private Delegate Sub ReAttachEventHandler(ByVal iNode As XmlElement)
    ''' <summary>
    ''' Shared, so a single raise reaches every instance that has not called Terminate.
    ''' </summary>
    Private Shared Event ReAttach As ReAttachEventHandler
    Public Sub New()
        MyBase.New()
        AddHandler ReAttach, AddressOf ReAttachItemNode
    End Sub
    Private Sub ReAttachItemNode(ByVal iNode As XmlElement)
        ' Compares against the overridable MDItemNode, so subclasses that keep a command node
        ' match on that node even when the grid shows a different one.
        If (iNode Is MDItemNode) AndAlso ((Not MDItemNode Is Nothing)) Then
            doSetItemNode()
        End If
    End Sub
    Friend Shared Sub RaiseReAttach(ByVal iNode As XmlElement)
        RaiseEvent ReAttach(iNode)
    End Sub


    Public Delegate Sub UpdateParametersetEventHandler(ByVal iNewParameterset As common.BExXMLServices.BExXMLDoc)
    Public Event UpdateParameterset As UpdateParametersetEventHandler

    Protected oMDItemNode As XmlElement
    Public Overridable Property MDItemNode() As XmlElement
        Get
            Return oMDItemNode
        End Get
        Set(ByVal Value As XmlElement)
            ' Unlike SetItemNode, this setter refreshes every time, even when the same node is
            ' assigned again.
            oMDItemNode = Value
            doSetItemNode()
        End Set
    End Property

    Protected Sub SetItemNode(ByVal iValue As XmlElement)
        If Not oMDItemNode Is iValue Then
            oMDItemNode = iValue
            doSetItemNode()
        End If
    End Sub

    ''' <summary>
    ''' A Nothing node clears the screen instead of filling the grid.
    ''' </summary>
    Private Sub doSetItemNode()
        If Not (oMDItemNode Is Nothing) Then
            FillPropGrid()
        Else
            ClearScreen()
        End If
    End Sub

    Public Sub FillPropGrid()

        Common.BExSB.BExSBMgr.StartBusy(BExTrace.APPPrefix)
        ' Setting the document to Nothing detaches the WithEvents NodeChanged handler while the
        ' grid is rebuilt.
        Me.mXDoc = Nothing

        MyBase.SetRefresh(True)
        FillPropGridNew(oMDItemNode)
        MyBase.SetRefresh(False)
        Common.BExSB.BExSBMgr.StopBusy(BExTrace.APPPrefix)
    End Sub

    Private Sub FillPropGridNew(ByVal litemel As XmlElement)
        REM Do not use Me.Item in a WizardControl!!!!!

        If litemel Is Nothing Then
            Log.Push("$ No Item !? ")
            Log.Debug.Fail("$ No Item!", "")
            Exit Sub
        End If

        Me.mXDoc = Nothing
        ' The grid is built for the item's BI context element, paired with its previous element,
        ' using the parameter set of the current web template.
        Dim lContext As XmlElement = WADServices.WADsBIXDoc.GetBIContextElement(litemel, False)
        Dim lPrevious As XmlElement = WADPreviousNodeServices.getBIPreviousElement(lContext)

        Dim lParam = wad.WADServices.WADcParameterSet.getParameterSet(lContext, lPrevious, pageobjects.WebTemplateFactory.CurTemplate).getParameterInstanceOfChildNode(lContext)

        SetRootParameter(lParam, -1, 0)

        ' Keeps the context element, a snapshot of its XML and its document after the fill;
        ' assigning mXDoc hooks NodeChanged again.
        Me.mXEL = lContext
        mLastXELOuterXML = Me.mXEL.OuterXml
        mXDoc = Me.mXEL.OwnerDocument

    End Sub

    Friend Sub Terminate()
        RemoveHandler ReAttach, AddressOf ReAttachItemNode
    End Sub

    Private mInitializing As Boolean = True
    Private WithEvents mXDoc As XmlDocument
    Private mXEL As XmlElement
    Private mLastXELOuterXML As String
    Private Sub mXDoc_NodeChanged(ByVal sender As Object, ByVal e As XmlNodeChangedEventArgs) Handles mXDoc.NodeChanged
        If Not mXEL.OuterXml = mLastXELOuterXML Then
        End If
    End Sub

End Class
