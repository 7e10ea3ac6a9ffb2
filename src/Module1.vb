' Loads and saves the program's settings between a Settings.ini file in the working directory and
' the module-wide Settings structure, and starts the program. ReadSettings fills sett from the INI
' file and takes the last satellite number from the current user's registry. SaveSettings writes
' part of sett back, using the same six-digit hex colour format that ReadSettings parses. main
' stops when another process with the same name is running or when Settings.ini is missing.
' Otherwise it runs Form1 placed at the top-left of the screen.
Imports Microsoft.Win32
Imports System.IO

Module Module1
    ''' <summary>
    ''' Holds the process-wide settings. Est and West receive the entries of the INI sections "Est"
    ''' and "Ovest". LastSat stays Nothing unless the registry holds a positive number.
    ''' </summary>
    Public Structure Settings
        Public MaxButton As Integer, ButtonH As Integer, ButtonW As Integer
        Public DefaultDir As String
        Public Forecolor As Color
        Dim FontH As Integer
        Public Est() As String, West() As String
        Public LastSatColor As Color, LastSatColorFont As Color
        Public LastSat As String
        Public showlogo As Boolean
        Public posTop, posLeft As Integer
    End Structure

    Public mainfrm1 As Form1
    Public mainfrm2 As frmSettings
    ''' <summary>
    ''' The single Settings instance that ReadSettings fills and SaveSettings writes from.
    ''' </summary>
    Public sett As Settings
    Public lastsatcolor As Color, lastsatcolorfont As Color
    Public oldbt As Button

    Public Sub ReadSettings()
        Dim objIniFile As New cIniArray
        Dim satLast As Integer

        sett.DefaultDir = objIniFile.IniGet("." & "\Settings.ini", "Settings", "DefaultDir", "none")
        ' When DefaultDir is absent the sub returns at once, and every other field keeps its
        ' earlier value.
        If sett.DefaultDir = "none" Then Exit Sub
        ' A trailing backslash is ensured, so "C:\Data" becomes "C:\Data\".
        If Strings.Right(sett.DefaultDir, 1) <> "\" Then sett.DefaultDir = sett.DefaultDir & "\"
        sett.MaxButton = objIniFile.IniGet("." & "\Settings.ini", "Settings", "maxb", "6")
        ' Prefixing "&HFF" to the stored RRGGBB text builds an ARGB hex literal with full alpha,
        ' so "FF0000" becomes &HFFFF0000, an opaque red.
        sett.Forecolor = Color.FromArgb(Val("&HFF" & objIniFile.IniGet("." & "\Settings.ini", "Settings", "ForeColor", "000000")))
        sett.LastSatColor = Color.FromArgb(Val("&HFF" & objIniFile.IniGet("." & "\Settings.ini", "Settings", "lastsatcolor", "FFFFFF")))
        sett.LastSatColorFont = Color.FromArgb(Val("&HFF" & objIniFile.IniGet("." & "\Settings.ini", "Settings", "lastsatcolorfont", "FF0000")))
        sett.Est = objIniFile.IniGetSection("." & "\Settings.ini", "Est")
        sett.West = objIniFile.IniGetSection("." & "\Settings.ini", "Ovest")
        ' The flag comes from key "qwe", and its default of 0 converts to False.
        sett.showlogo = CBool(objIniFile.IniGet("." & "\Settings.ini", "Settings", "qwe", 0))
        Dim pos As String = objIniFile.IniGet("." & "\Settings.ini", "Settings", "Pos", "0,0")


        ' Pos is stored as "top,left". For example, "120,40" gives posTop 120 and posLeft 40.
        Dim posParts() = Split(pos, ",")
        ' Pos needs a comma, because without one posParts has a single element and posParts(1)
        ' throws.
        sett.posTop = posParts(0)
        sett.posLeft = posParts(1)

        'Lettura registro per attribuire posizione all ultimo satellite
        satLast = 0
        Try
            ' A missing key makes OpenSubKey return Nothing. The resulting exception is swallowed
            ' and satLast stays 0.
            Using key = Registry.CurrentUser.OpenSubKey("Software\Telradex\SS2DiSEqC")
                satLast = CInt(key.GetValue("SATLast"))
            End Using
        Catch ex As Exception
        End Try
        ' Zero means the key was missing or unreadable, so LastSat is set only for a positive
        ' number.
        If satLast > 0 Then
            sett.LastSat = CStr(satLast)
        End If

    End Sub

    ''' <summary>
    ''' Writes maxb, DefaultDir and the three colours. Each colour is saved as six hex digits in the
    ''' order RR, GG, BB.
    ''' </summary>
    Public Sub SaveSettings()
        Dim objIniFile As New cIniArray
        Dim isstring As String, colorstring As String

        objIniFile.IniWrite("." & "\Settings.ini", "Settings", "maxb", CStr(sett.MaxButton))
        objIniFile.IniWrite("." & "\Settings.ini", "Settings", "DefaultDir", sett.DefaultDir)
        isstring = Hex(sett.Forecolor.R)
        ' Hex drops leading zeros, so single digits are padded. For example, R = 10 gives "A",
        ' which is stored as "0A".
        If Len(isstring) = 1 Then isstring = "0" & isstring
        colorstring = colorstring + isstring
        isstring = Hex(sett.Forecolor.G)
        If Len(isstring) = 1 Then isstring = "0" & isstring
        colorstring = colorstring + isstring
        isstring = Hex(sett.Forecolor.B)
        If Len(isstring) = 1 Then isstring = "0" & isstring
        colorstring = colorstring + isstring
        objIniFile.IniWrite("." & "\Settings.ini", "Settings", "ForeColor", colorstring)
        ' colorstring is cleared between colours so that each key gets only its own six digits.
        colorstring = ""
        isstring = Hex(sett.LastSatColor.R)
        If Len(isstring) = 1 Then isstring = "0" & isstring
        colorstring = colorstring + isstring
        isstring = Hex(sett.LastSatColor.G)
        If Len(isstring) = 1 Then isstring = "0" & isstring
        colorstring = colorstring + isstring
        isstring = Hex(sett.LastSatColor.B)
        If Len(isstring) = 1 Then isstring = "0" & isstring
        colorstring = colorstring + isstring
        objIniFile.IniWrite("." & "\Settings.ini", "Settings", "LastSatColor", colorstring)
        colorstring = ""
        isstring = Hex(sett.LastSatColorFont.R)
        If Len(isstring) = 1 Then isstring = "0" & isstring
        colorstring = colorstring + isstring
        isstring = Hex(sett.LastSatColorFont.G)
        If Len(isstring) = 1 Then isstring = "0" & isstring
        colorstring = colorstring + isstring
        isstring = Hex(sett.LastSatColorFont.B)
        If Len(isstring) = 1 Then isstring = "0" & isstring
        colorstring = colorstring + isstring
        objIniFile.IniWrite("." & "\Settings.ini", "Settings", "LastSatColorFont", colorstring)
    End Sub

    <STAThread()> _
    Public Sub main()

        ' Another process with the same name means a second instance, so this one quits with a
        ' message.
        If CheckProcess() Then
            MsgBox("SS2 MotorMover already running!")
            Exit Sub
        End If
        ' Settings.ini is looked up in the current working directory.
        If Not File.Exists("." & "\Settings.ini") Then
            MsgBox("The file Settings.ini is not present!" & Chr(13) & "Now exit!", MsgBoxStyle.Critical)
        Else
            mainfrm1 = New Form1
            mainfrm1.Top = 0
            mainfrm1.Left = 0
            Application.Run(mainfrm1)
        End If

    End Sub

    Public Function checkProcess() As Boolean

        Dim processes() As Process
        ' The returned array includes this process, so more than one entry is needed to detect
        ' another instance.
        processes = Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)

        If processes.Length > 1 Then
            Return True
        Else
            Return False
        End If

    End Function

    Private Const WM_USER = &H400

    ''' <summary>
    ''' Walks the built-in table and, whenever the preceding value is exactly 8 greater than the
    ''' current one, shows the current value and its successor in hex. It ends with a "FattO"
    ''' message box.
    ''' </summary>
    Public Sub fff()
        On Error Resume Next
        Dim ix As Integer
        Dim qw() As Integer = { _
             91, 81, 135, 21, 150, 64, 41, 138, 240, 198, _
             224, 97, 48, 100, 115, 170, 188, 91, 52, 62, _
             116, 103, 61, 24, 199, 62, 15, 246, 84, 114, _
             102, 65, 240, 175, 235, 94, 89, 172, 188, 204, _
             195, 213, 85, 243, 129, 126, 150, 9, 42, 17, _
             68, 141, 62, 34, 161, 239, 159, 148, 61, 12, _
             41, 62, 123, 120, 36, 13, 175, 49, 54, 25, _
             149, 254, 246, 82, 66, 112, 12, 127, 222, 249, _
             56, 3, 19, 31, 39, 229, 156, 128, 255, 82, _
             169, 19, 48, 226, 203, 178, 125, 7, 40, 168, _
             32, 133, 199, 234, 51, 143, 200, 235, 95, 232, _
             170, 39, 242, 74, 125, 235, 200, 65, 207, 15, _
             166, 189, 223, 202, 171, 60, 210, 43, 221, 69, _
             192, 6, 41, 27, 69, 83, 60, 197, 184, 192, _
             150, 121, 170, 191, 209, 54, 57, 70, 182, 222, _
             20, 105, 192, 5, 50, 127, 24, 91, 196, 104, _
             122, 40, 226, 62, 3, 86, 133, 173, 197, 210, _
             154, 223, 250, 108, 140, 237, 156, 237, 156, 219, _
             171, 218, 63, 132, 246, 234, 172, 189, 145, 9, _
             49, 14, 64, 217, 10, 254, 107, 58, 241, 130, _
             33, 80, 139, 36, 210, 121, 15, 52, 89, 202, _
             121, 127, 131, 81, 100, 195, 17, 41, 157, 168, _
             130, 52, 33, 232, 112, 230, 16, 218, 69, 175, _
             183, 58, 65, 240, 29, 104, 151, 43, 47, 212, _
             224, 173, 119, 224, 87, 92, 193, 251, 208, 167, _
             204, 127, 11, 107, 179, 135, 139, 178, 110, 190, _
             136, 30, 144, 25, 44, 5, 104, 114, 28, 186, _
             119, 188, 54, 103, 218, 71, 103, 103, 216, 71, _
             226, 2, 192, 26, 20, 82, 149, 250, 16, 237, _
             113, 233, 51, 57, 1, 238, 2, 197, 129, 144, _
             203, 12, 135, 191}
        For ix = 0 To qw.Length
            If (qw(ix) + 8 = qw(ix - 1)) Then MsgBox(Hex(qw(ix)) & " " & Hex(qw(ix + 1)))
        Next
        MsgBox("FattO")
    End Sub

End Module
