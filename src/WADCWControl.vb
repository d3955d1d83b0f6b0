''' <summary>
''' Concrete control type that adds nothing to the shared base behaviour.
''' </summary>
Public Class WADCWControl
	Inherits WADCWControlBase

End Class
