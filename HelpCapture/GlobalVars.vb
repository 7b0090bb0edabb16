''' <summary>
''' State shared between a Screenshot and the accessible objects it walks.
''' </summary>
Friend Module GlobalVars
    ''' <summary>
    ''' While True, walking the accessible objects only records the name of the first named one in
    ''' NameOfFirstAccessibleObject (used for the "[Top Object Name]" file name) and then stops.
    ''' </summary>
    Friend GetOnlyNameOfFirstAccessibleObject As Boolean
    Friend NameOfFirstAccessibleObject As String
    ''' <summary>
    ''' Set when a capture step failed; Screenshot then reports the capture as failed.
    ''' </summary>
    Friend ErrorOccured As Boolean
    ''' <summary>
    ''' Keeps the intermediate XML files of the text capture beside the document.
    ''' </summary>
    Friend TraceOn As Boolean
End Module
