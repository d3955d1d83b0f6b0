''' <summary>
''' Contract for producing a file from a data file and a template filename.
''' </summary>
Public Interface IWADOutputFilter
    Function GenerateFile(ByVal iDataFile As String, ByVal iTargetTemplateFilename As String) As Integer
End Interface
