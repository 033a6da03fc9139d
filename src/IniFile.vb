Imports System.IO
Imports System.Text

''' <summary>
''' A settings file of "[SECTION]" lines, each followed by its "KEY=value" lines, kept in UTF-8.
''' </summary>
Friend Class IniFile

    Friend FileName As String

    ''' <summary>
    ''' Returns "" when the file, the section or the key is missing.
    ''' </summary>
    Friend Function ReadValue(ByVal section As String, ByVal key As String) As String
        If Not File.Exists(FileName) Then Return String.Empty
        Dim lines As New List(Of String)(File.ReadAllLines(FileName, Encoding.UTF8))
        Dim index As Integer = FindKey(lines, section, key)
        If index < 0 Then Return String.Empty
        Return lines(index).Substring(lines(index).IndexOf("=") + 1).Trim()
    End Function

    ''' <summary>
    ''' Replaces the value of the key, or adds the key, and the section, where it is missing.
    ''' </summary>
    Friend Sub WriteValue(ByVal section As String, ByVal key As String, ByVal value As String)
        Dim lines As New List(Of String)
        If File.Exists(FileName) Then lines.AddRange(File.ReadAllLines(FileName, Encoding.UTF8))
        Dim index As Integer = FindKey(lines, section, key)
        If index >= 0 Then
            lines(index) = key & "=" & value
        Else
            Dim sectionIndex As Integer = lines.FindIndex(Function(line) IsSection(line, section))
            If sectionIndex < 0 Then
                lines.Add("[" & section & "]")
                sectionIndex = lines.Count - 1
            End If
            ' The new key goes after the section's last line, before the next section.
            Dim insertAt As Integer = sectionIndex + 1
            Do While insertAt < lines.Count AndAlso Not lines(insertAt).Trim().StartsWith("[")
                insertAt += 1
            Loop
            lines.Insert(insertAt, key & "=" & value)
        End If
        File.WriteAllLines(FileName, lines, Encoding.UTF8)
    End Sub

    ''' <summary>
    ''' Returns the line index of the key within the section, or -1.
    ''' </summary>
    Private Function FindKey(ByVal lines As List(Of String), ByVal section As String, ByVal key As String) As Integer
        Dim inSection As Boolean = False
        For index As Integer = 0 To lines.Count - 1
            Dim line As String = lines(index).Trim()
            If line.StartsWith("[") Then
                inSection = IsSection(line, section)
            ElseIf inSection AndAlso line.IndexOf("=") > 0 AndAlso line.Substring(0, line.IndexOf("=")).Trim() = key Then
                Return index
            End If
        Next
        Return -1
    End Function

    Private Function IsSection(ByVal line As String, ByVal section As String) As Boolean
        Return line.Trim() = "[" & section & "]"
    End Function

End Class
