Module GlobalDefinitions
    ''' <summary>
    ''' Declared without a type, so it is an Object.
    ''' </summary>
    Public GSession

End Module
