''' <summary>
''' Holds project-wide values: two constants and six module-level fields that any code in the
''' project can read or write.
''' </summary>
Module GlobalDefinitions
    Public Const NETVERSION As Integer = 800
    Public dblSaveTime As Double
    Public UserName As String
    Public password As String
    Public ServerName As String
    Public strLocalPath As String
    Public GSession As Object
    Public Const SW_SHOW As Short = 5
End Module
