Imports System.Xml
Imports com.sap.bi.et.common.appl
Imports com.sap.bi.et.common.BExSB
Imports com.sap.bi.et.common.BExXMLServices
Imports com.sap.bi.et.Communication

Namespace Global.com.sap.bi.et.wad.WADServices

    ''' <summary>
    ''' The server's messages, as the server sends them:
    ''' &lt;messages&gt;&lt;message type="S|I|W|E" class="..." number="..."&gt;text&lt;/message&gt;...&lt;/messages&gt;,
    ''' and the current ones, which the message display follows.
    ''' </summary>
    Public Class WADsMessages

        Private Shared sCurrent As New BExXMLDoc

        Public Shared Event CurrentMessagesChanged()

        ''' <summary>Adds the messages of the XML to those of the document; text that is not such XML (or Nothing) adds none.</summary>
        Public Shared Sub AddMessages(ByVal iDoc As BExXMLDoc, ByVal iMessagesXML As String, ByVal iContext As Object)
            If iDoc.DocumentElement Is Nothing Then iDoc.LoadXml("<messages/>")
            Dim tNew As New XmlDocument
            Try
                tNew.LoadXml(iMessagesXML)
            Catch ex As Exception
                Return
            End Try
            For Each tMessage As XmlNode In tNew.SelectNodes("/messages/message")
                iDoc.DocumentElement.AppendChild(iDoc.ImportNode(tMessage, True))
            Next
        End Sub

        ''' <summary>The messages of the document as status-bar messages (BExSBMsg).</summary>
        Public Shared Function AsIList(ByVal iDoc As BExXMLDoc) As IList
            Dim tList As New ArrayList
            For Each tMessage As XmlElement In iDoc.SelectNodes("/messages/message")
                tList.Add(New BExSBMsg(StateOf(tMessage.GetAttribute("type")), tMessage.InnerText, tMessage.GetAttribute("class"), tMessage.GetAttribute("number")))
            Next
            Return tList
        End Function

        ''' <summary>The state of a message type: S success, I information, E error, W warning; other types inform.</summary>
        Friend Shared Function StateOf(ByVal iType As String) As BExSBMsg.EnumBEXSBState
            Select Case iType
                Case "S" : Return BExSBMsg.EnumBEXSBState.Success
                Case "E" : Return BExSBMsg.EnumBEXSBState.Error
                Case "W" : Return BExSBMsg.EnumBEXSBState.Warning
            End Select
            Return BExSBMsg.EnumBEXSBState.Information
        End Function

        ''' <summary>Makes the document's messages the current ones and tells the listeners.</summary>
        Public Shared Sub SetCurrentMessages(ByVal iDoc As BExXMLDoc)
            sCurrent = iDoc
            RaiseEvent CurrentMessagesChanged()
        End Sub

        Public Shared ReadOnly Property CurrentMessagesAsIList() As IList
            Get
                Return AsIList(sCurrent)
            End Get
        End Property

    End Class

    ''' <summary>Reports how a call of a server function (RFC) went.</summary>
    Public Class WADRFCMessageDisplay

        ''' <summary>Shows the messages the function returned in the status bar, the last one staying visible.</summary>
        Public Shared Sub processRFCResult(ByVal iMessages As RSWAD.BICS_PROV_T_MESSAGE, ByVal iRC As Integer, ByVal iPackage As String, ByVal iFunctionName As String)
            For Each tMessage As RSWAD.BICS_PROV_S_MESSAGE In iMessages
                BExSBMgr.SetSBMessage(New BExSBMsg(WADsMessages.StateOf(tMessage.MSGTY), tMessage.MESSAGE, tMessage.MSGID, tMessage.MSGNO))
            Next
        End Sub

        ''' <summary>Logs and shows the failure of the call; returns the call's return code, a failing one when it had none.</summary>
        Public Shared Function ProcessRFCException(ByVal iException As Exception, ByVal iRC As Integer, ByVal iFunctionName As String) As Integer
            Log.Trace.Exception(iException)
            BExSBMgr.SetStatusBar(BExSBMsg.EnumBEXSBState.Error, iFunctionName & ": " & iException.Message)
            Return If(iRC = 0, 8, iRC)
        End Function

    End Class

End Namespace
