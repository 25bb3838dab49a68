Namespace smx.Language
''' <summary>
''' The program's texts, read once from the language file "user data\language.ini" beside the
''' program: [SECTION] lines, then Key=Text lines.
''' </summary>
Public Class Language

    Private Shared strings As Dictionary(Of String, String)

    ''' <summary>
    ''' Returns the text of key in section; a key the file lacks returns the key itself, so menu
    ''' file property names still match.
    ''' </summary>
    Public Shared Function GetString(ByVal section As String, ByVal key As String) As String
        If strings Is Nothing Then Load()
        Dim text As String = Nothing
        If strings.TryGetValue(section.ToUpperInvariant & "|" & key.ToUpperInvariant, text) Then Return text
        Return key
    End Function

    Private Shared Sub Load()
        Dim found As New Dictionary(Of String, String)
        Dim file As String = Application.StartupPath & "\user data\language.ini"
        If IO.File.Exists(file) Then
            Dim section As String = ""
            For Each line As String In IO.File.ReadAllLines(file)
                line = line.Trim
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                    section = line.Substring(1, line.Length - 2).ToUpperInvariant
                ElseIf line.Contains("=") AndAlso Not line.StartsWith(";") Then
                    Dim key As String = line.Substring(0, line.IndexOf("=")).Trim.ToUpperInvariant
                    found(section & "|" & key) = line.Substring(line.IndexOf("=") + 1)
                End If
            Next
        End If
        strings = found
    End Sub

End Class
End Namespace
