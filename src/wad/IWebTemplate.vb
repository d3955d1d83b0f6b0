Namespace Global.com.sap.bi.et.wad

    ''' <summary>What the views of a template see of it.</summary>
    Public Interface IWebTemplate

        ''' <summary>
        ''' Asks the view that edits the template in a representation of its own (not the XML) to write it
        ''' back into the template's document; iObtainValidAcceptedXML asks for valid, accepted XML only.
        ''' True when the view wrote it back.
        ''' </summary>
        Delegate Function DelegObtainRepresentationCallback(ByVal iObtainValidAcceptedXML As Boolean) As Boolean

        ''' <summary>The callback of the view that blocks the template (holds changes not yet in its XML), or Nothing.</summary>
        Property ObtainRepresentationCallBackAT() As DelegObtainRepresentationCallback

    End Interface

End Namespace
