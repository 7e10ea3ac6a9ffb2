''' <summary>
''' Checks cIniArray against one temporary file that both tests reuse. Reading matches names without
''' regard to case or blanks, and it falls back to the default for an absent key, section or file.
''' Writing replaces a key where it stands, adds a new key at its section's end or opens a new
''' section, and leaves every other line unchanged.
''' </summary>
Public Class IniTests

    Private ReadOnly file As String = IO.Path.GetTempFileName()
    Private ReadOnly ini As New cIniArray

    <Fact>
    Public Sub ReadsNamesWithoutRegardToCaseOrBlanksAndFallsBackToTheDefault()
        ' The lines are joined with vbLf alone, which ReadAllLines still splits, and the blanks
        ' around Pos and its value are trimmed on read.
        IO.File.WriteAllText(file, "[Settings]" & vbLf & " Pos = 40,120 " & vbLf & "[Est]" & vbLf & "130=FFFF80" & vbLf & "48 = FF0000")
        Assert.Equal("40,120", ini.IniGet(file, "settings", "pos", "0,0"))
        Assert.Equal("0,0", ini.IniGet(file, "Settings", "maxb", "0,0"))
        ' The default 6 is an Integer, which Visual Basic converts to the String "6" for def.
        Assert.Equal("6", ini.IniGet(file, "Ovest", "maxb", 6))
        Assert.Equal({"130", "FFFF80", "48", "FF0000"}, ini.IniGetSection(file, "EST"))
        Assert.Empty(ini.IniGetSection(file, "Ovest"))
        ' A file that does not exist reads as no lines, so the result is an empty section rather
        ' than an error.
        Assert.Empty(ini.IniGetSection(file & ".absent", "Est"))
    End Sub

    <Fact>
    Public Sub WritesInPlaceAtTheEndOfTheSectionOrInANewSection()
        IO.File.WriteAllText(file, "; note" & vbLf & "[Settings]" & vbLf & "Pos=0,0" & vbLf & vbLf & "[Est]" & vbLf & "130=FFFF80")
        ' The key keeps its stored spelling Pos, because IniWrite writes back the name found in
        ' the file and not the lower-case pos it is given.
        ini.IniWrite(file, "Settings", "pos", "40,120")
        ' maxb is new, so it goes right after the last key=value line of Settings and before the
        ' blank line, which SectionLines does not count.
        ini.IniWrite(file, "Settings", "maxb", "5")
        ini.IniWrite(file, "Ovest", "3450", "FFC080")
        Assert.Equal({"; note", "[Settings]", "Pos=40,120", "maxb=5", "", "[Est]", "130=FFFF80", "[Ovest]", "3450=FFC080"}, IO.File.ReadAllLines(file))
        IO.File.Delete(file)
        ' With the file deleted, ReadLines returns no lines, so the section header and the key
        ' make up a new two-line file.
        ini.IniWrite(file, "Settings", "maxb", "5")
        Assert.Equal({"[Settings]", "maxb=5"}, IO.File.ReadAllLines(file))
    End Sub

End Class
