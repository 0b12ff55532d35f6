''' <summary>
''' Reads values of an ini file: [SECTION] lines and KEY=VALUE lines, names compared without case.
''' </summary>
Public Class cInifile

    ''' <summary>
    ''' The value of Key in Section of the file, or "" when the file, the section or the key is absent.
    ''' </summary>
    Public Function INIRead(ByVal INIPath As String, ByVal SectionName As String, ByVal KeyName As String) As String
        Dim InSection As Boolean
        Dim Line As String
        Dim Pos As Integer

        If Not IO.File.Exists(INIPath) Then
            Return ""
        End If

        For Each Line In IO.File.ReadAllLines(INIPath)
            Line = Line.Trim()
            If Line.StartsWith("[") And Line.EndsWith("]") Then
                InSection = String.Equals(Line.Substring(1, Line.Length - 2).Trim(), SectionName, StringComparison.OrdinalIgnoreCase)
            ElseIf InSection Then
                Pos = Line.IndexOf("=")
                If Pos > 0 AndAlso String.Equals(Line.Substring(0, Pos).Trim(), KeyName, StringComparison.OrdinalIgnoreCase) Then
                    Return Line.Substring(Pos + 1).Trim()
                End If
            End If
        Next

        Return ""
    End Function

End Class
