' Stand-in for what the designer knows of the backend server's release (com.sap.bi.et.wad.info):
' the support package level comes from the repository's settings.xml (<settings supportpackage="13"/>),
' 0 while not connected.
Namespace Global.com.sap.bi.et.wad.info

    Public Class Backend

        Private Shared Function SupportPackage() As Integer
            Dim tSettings As Xml.XmlDocument = Communication.CommunicationFactory.LoadObject("", "settings")
            If tSettings Is Nothing Then Return 0
            Return CInt(tSettings.DocumentElement.GetAttribute("supportpackage"))
        End Function

        Public Shared ReadOnly Property isMinimumSP10() As Boolean
            Get
                Return SupportPackage() >= 10
            End Get
        End Property

        Public Shared ReadOnly Property isMinimumSP12() As Boolean
            Get
                Return SupportPackage() >= 12
            End Get
        End Property

        Public Shared ReadOnly Property isMinimumSP13() As Boolean
            Get
                Return SupportPackage() >= 13
            End Get
        End Property

    End Class

End Namespace
