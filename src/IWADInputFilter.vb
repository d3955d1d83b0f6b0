''' <summary>
''' Declares one call that analyzes an input file against a target data file and returns an integer.
''' </summary>
Public Interface IWADInputFilter
    Function AnalyzeFile(ByVal iFilename As String, ByVal iTargetDataFile As String) As Integer
End Interface 'IWADInputFilter
