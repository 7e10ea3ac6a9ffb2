''' <summary>
''' Reads and writes Settings.ini as Windows profile files behave: section and key names match
''' without regard to case, and blanks around names and values are ignored.
''' </summary>
Public Class cIniArray

    ''' <summary>
    ''' Returns the key's value, or def when the file, section or key is absent.
    ''' </summary>
    Public Function IniGet(ByVal file As String, ByVal section As String, ByVal key As String, ByVal def As String) As String
        Dim entries() As String = IniGetSection(file, section)
        For i As Integer = 0 To entries.Length - 1 Step 2
            If String.Compare(entries(i), key, True) = 0 Then Return entries(i + 1)
        Next
        Return def
    End Function

    ''' <summary>
    ''' Returns the section's entries as one flat list key, value, key, value, … in file order, or
    ''' an empty array when the file or section is absent. For example, "130=FFFF80" gives "130",
    ''' "FFFF80".
    ''' </summary>
    Public Function IniGetSection(ByVal file As String, ByVal section As String) As String()
        Dim lines As List(Of String) = ReadLines(file)
        Dim entries As New List(Of String)
        For Each i As Integer In SectionLines(lines, section).Skip(1)
            Dim kv() As String = lines(i).Split(New Char() {"="c}, 2)
            entries.Add(kv(0).Trim)
            entries.Add(kv(1).Trim)
        Next
        Return entries.ToArray
    End Function

    ''' <summary>
    ''' Sets the key: an existing key's value is replaced where it stands, else the key is added at
    ''' the end of its section, else the section is added at the end of the file. Every other line
    ''' stays as it was.
    ''' </summary>
    Public Sub IniWrite(ByVal file As String, ByVal section As String, ByVal key As String, ByVal value As String)
        Dim lines As List(Of String) = ReadLines(file)
        Dim found As List(Of Integer) = SectionLines(lines, section)
        If found.Count = 0 Then
            lines.Add("[" & section & "]")
            lines.Add(key & "=" & value)
        Else
            For Each i As Integer In found.Skip(1)
                Dim name As String = lines(i).Split("="c)(0).Trim
                If String.Compare(name, key, True) = 0 Then
                    lines(i) = name & "=" & value
                    IO.File.WriteAllLines(file, lines)
                    Exit Sub
                End If
            Next
            lines.Insert(found.Last + 1, key & "=" & value)
        End If
        IO.File.WriteAllLines(file, lines)
    End Sub

    Private Function ReadLines(ByVal file As String) As List(Of String)
        If IO.File.Exists(file) Then Return New List(Of String)(IO.File.ReadAllLines(file))
        Return New List(Of String)
    End Function

    ''' <summary>
    ''' Returns the indexes of the section's header and of its key=value lines, or none when the
    ''' section is absent.
    ''' </summary>
    Private Function SectionLines(ByVal lines As List(Of String), ByVal section As String) As List(Of Integer)
        Dim found As New List(Of Integer)
        For i As Integer = 0 To lines.Count - 1
            Dim l As String = lines(i).Trim
            If l.StartsWith("[") Then
                If found.Count > 0 Then Exit For
                If String.Compare(l.Trim("["c, "]"c, " "c), section, True) = 0 Then found.Add(i)
            ElseIf found.Count > 0 AndAlso l.Contains("=") Then
                found.Add(i)
            End If
        Next
        Return found
    End Function

End Class
