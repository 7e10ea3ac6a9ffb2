<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test runs the program's own classes in a new temporary folder, the current directory that
''' holds Settings.ini, with SS2DiSEqC.exe, the stand-in, beside the tests.
''' </summary>
Public Class MoverTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance for each test, so each test gets its own random folder and its
    ''' own Settings.ini.
    ''' </summary>
    Private ReadOnly folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
    ''' <summary>
    ''' The trailing slash is dropped because the program adds a backslash of its own, as the
    ''' expected message folder &amp; "\SS2DiSEqC.exe" shows.
    ''' </summary>
    Private ReadOnly exeDir As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c)
    ''' <summary>
    ''' A left press at (5,5) in the handle's own coordinates, passed to both the down and the move
    ''' handlers.
    ''' </summary>
    Private ReadOnly left As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
    Private form As Form1
    ''' <summary>
    ''' The tooltip test shows 3450 as 15.0°W.
    ''' </summary>
    Private Const Ovest As String = "3450=FFC080" & vbLf & "3550=C0C0FF"

    Public Sub New()
        IO.Directory.CreateDirectory(folder)
        Environment.CurrentDirectory = folder
        ' This is the key and value that the motor program writes, so each test starts with 130,
        ' the 13.0° button, as the marked satellite.
        Registry.CurrentUser.CreateSubKey("Software\Telradex\SS2DiSEqC").SetValue("SATLast", "130")
        ' A start that fails can then be told by mainfrm1 staying Nothing.
        mainfrm1 = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If form IsNot Nothing Then form.Dispose()
    End Sub

    ''' <summary>
    ''' maxb=3 puts three buttons in each row, which the layout tests depend on; dir defaults to
    ''' exeDir, where the motor program lies.
    ''' </summary>
    Private Sub WriteIni(Optional ByVal dir As String = Nothing, Optional ByVal west As String = Ovest)
        IO.File.WriteAllText("Settings.ini", "[Settings]" & vbLf & "DefaultDir=" & If(dir, exeDir) & vbLf & "maxb=3" & vbLf & _
            "ForeColor=000000" & vbLf & "lastsatcolor=FFFFFF" & vbLf & "lastsatcolorfont=00FFFF" & vbLf & "Pos=0,0" & vbLf & _
            "[Est]" & vbLf & "48=FF0000" & vbLf & "90=00FF00" & vbLf & "130=0000FF" & vbLf & "282=FFFF00" & vbLf & "[Ovest]" & vbLf & west)
    End Sub

    Private Function OpenPanel(Optional ByVal dir As String = Nothing, Optional ByVal west As String = Ovest) As Form1
        WriteIni(dir, west)
        ' Disposing the old panel lets a test reopen with new settings, as the tooltip test does
        ' after changing the last satellite.
        If form IsNot Nothing Then form.Dispose()
        form = New Form1
        ' The program reaches its panel through the global mainfrm1, so it must point at this form
        ' before the form is shown.
        mainfrm1 = form
        form.Show()
        Return form
    End Function

    Private Function Buttons(ByVal group As GroupBox) As List(Of Button)
        Return group.Controls.OfType(Of Button).ToList
    End Function

    ' Calls one of Form1's own event handlers, as the tray icon, the mouse or a message would.
    Private Sub Raise(ByVal name As String, ParamArray args() As Object)
        ' Reflection reaches the private handlers, and args must match their parameters, for
        ' example the sender and a MouseEventArgs.
        GetType(Form1).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, args)
    End Sub

    ' Runs the action while answering each message box it shows, so that no test waits on a person,
    ' and returns their texts.
    Private Function Answered(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        ' A Windows Forms timer ticks through this thread's message loop, so it fires while the
        ' action waits in a modal loop such as a message box's.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each box As Form In Application.OpenForms.Cast(Of Form).ToList
                                       ' Forms without a private msgbox_text field, the panel
                                       ' among them, are skipped; closing a box that has the field
                                       ' ends its modal loop, so the action can return.
                                       Dim text As FieldInfo = box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       If text IsNot Nothing Then
                                           texts.Add(text.GetValue(box))
                                           box.Close()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        action()
        ' Disposing the timer stops it, so it cannot close the boxes of a later test.
        timer.Dispose()
        Return texts
    End Function

    ' Starts the program through main, runs the action on its open panel, then ends it through the
    ' tray menu's Exit.
    Private Sub RunThenExit(ByVal action As Action)
        WriteIni()
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub()
                                   ' main runs the program's message loop, so the action runs from
                                   ' inside it on this tick, and the Exit click then lets main
                                   ' return.
                                   timer.Stop()
                                   action()
                                   mainfrm1.MenuItem2.PerformClick()
                               End Sub
        timer.Start()
        main()
    End Sub

    <Fact>
    Public Sub StartOpensTheTopmostBorderlessPanelWithItsTrayIcon()
        Dim shown As Boolean
        RunThenExit(Sub() shown = mainfrm1.Visible AndAlso mainfrm1.TopMost AndAlso mainfrm1.FormBorderStyle = FormBorderStyle.None AndAlso mainfrm1.NotifyIcon1.Visible)
        Assert.True(shown)
    End Sub

    <Fact>
    Public Sub StartWithoutSettingsIniOrBesideASecondCopyExits()
        ' Chr(13) is the break the program puts between the two sentences; the box appears before
        ' any panel is built, so mainfrm1 stays Nothing.
        Assert.Equal({"The file Settings.ini is not present!" & Chr(13) & "Now exit!"}, Answered(AddressOf main))
        Assert.Null(mainfrm1)
        ' A process under this one's name stands for the copy already running.
        WriteIni()
        ' A copy of sleep renamed to this process's name runs as a second process of that name,
        ' for 30 seconds, which is long enough for main's check.
        Dim copy As String = IO.Path.Combine(folder, Process.GetCurrentProcess.ProcessName)
        IO.File.Copy("/bin/sleep", copy)
        Dim running As Process = Process.Start(copy, "30")
        Try
            Assert.Equal({"SS2 MotorMover already running!"}, Answered(AddressOf main))
            Assert.Null(mainfrm1)
        Finally
            ' The copy is killed even when an assertion fails, so it cannot linger into later
            ' tests.
            running.Kill()
            running.WaitForExit()
        End Try
    End Sub

    <Fact>
    Public Sub PanelHoldsTheSettingsPositionsSortedInRowsWithTheLastSatMarked()
        Dim f As Form1 = OpenPanel()
        Dim east As List(Of Button) = Buttons(f.gb)
        ' Positions show as tenths of a degree in descending order, for example 282 as 28.2° and
        ' 48 as 4.8°.
        Assert.Equal({"28.2°", "13.0°", "9.0°", "4.8°"}, east.Select(Function(b) b.Text))
        Assert.Equal({"5.0°", "15.0°"}, Buttons(f.gb2).Select(Function(b) b.Text))
        Assert.Equal(east(0).Top, east(2).Top)
        Assert.True(east(3).Top > east(2).Top)
        Assert.Equal(&HFF00FF00, east(2).BackColor.ToArgb)
        ' 130 matches SATLast, so its button becomes oldbt and takes lastsatcolor and
        ' lastsatcolorfont in place of its own 0000FF.
        Assert.Same(east(1), oldbt)
        Assert.Equal(&HFFFFFFFF, east(1).BackColor.ToArgb)
        Assert.Equal(&HFF00FFFF, east(1).ForeColor.ToArgb)
    End Sub

    <Fact>
    Public Sub AnEmptyWestGroupIsAsSmallAsAnEmptyEastGroup()
        ' An empty Ovest section yields no entries, and the group keeps the 35-pixel height of an
        ' empty group.
        Assert.Equal(35, OpenPanel(west:="").gb2.Height)
    End Sub

    <Fact>
    Public Sub ClickTurnsTheDishAndMovesTheMark()
        Dim log As String = IO.Path.Combine(exeDir, "SS2DiSEqC.log")
        ' The motor program appends to its log, so the old log is removed first to allow an exact
        ' check of the content.
        IO.File.Delete(log)
        Dim east As List(Of Button) = Buttons(OpenPanel().gb)
        ' east(0) is 28.2°, position 282. The mark moves to it, and east(1) gets its own colour
        ' 0000FF back.
        east(0).PerformClick()
        Assert.Same(east(0), oldbt)
        Assert.Equal(&HFFFFFFFF, east(0).BackColor.ToArgb)
        Assert.Equal(&HFF0000FF, east(1).BackColor.ToArgb)
        ' The motor program runs as a separate process, so the test polls for the log for up to
        ' about ten seconds.
        For wait As Integer = 1 To 100
            If IO.File.Exists(log) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal("sat 282" & Environment.NewLine, IO.File.ReadAllText(log))
    End Sub

    <Fact>
    Public Sub ClickWithoutTheMotorProgramSaysSo()
        ' The test folder holds no SS2DiSEqC.exe, so the click finds it absent.
        Dim east As List(Of Button) = Buttons(OpenPanel(dir:=folder).gb)
        Assert.Equal({"The file " & folder & "\SS2DiSEqC.exe is not present!"}, Answered(AddressOf east(0).PerformClick))
    End Sub

    <Fact>
    Public Sub DraggingTheTitleTheLabelsOrThePanelMovesItWithoutAJump()
        Dim f As Form1 = OpenPanel()
        For Each handle As Control In {f.Label1, f.lblEst, f.lblWest, f}
            ' The form starts at (100,100) and the press is at (5,5). The expected x is 155 − 5 =
            ' 150 and the expected y is 165 + Top − 5 − Top = 160, so each handle must land the
            ' form at (150,160).
            Dim top As Integer = If(handle Is f, 0, handle.Top)
            Dim name As String = If(handle Is f, "Form1", handle.Name)
            f.SetDesktopLocation(100, 100)
            Raise(name & "_MouseDown", handle, left)
            Cursor.Position = New Point(155, 165 + top)
            Raise(name & "_MouseMove", handle, left)
            Assert.Equal(New Point(150, 160), f.Location)
        Next
    End Sub

    <Fact>
    Public Sub HideButtonTrayClickAndWmUserOneHideAndShowThePanel()
        Dim f As Form1 = OpenPanel()
        f.Button1.PerformClick()
        Assert.False(f.Visible)
        Raise("NotifyIcon1_MouseDown", f.NotifyIcon1, left)
        Assert.True(f.Visible)
        Raise("NotifyIcon1_MouseDown", f.NotifyIcon1, left)
        Assert.False(f.Visible)
        ' Sending &H401 (WM_USER + 1) must show the panel without any message box, and Answered
        ' keeps a box from blocking the test if one appears.
        Assert.Empty(Answered(Sub() Raise("WndProc", Message.Create(f.Handle, &H401, IntPtr.Zero, IntPtr.Zero))))
        Assert.True(f.Visible)
    End Sub

    <Fact>
    Public Sub TrayTooltipNamesTheMarkedSatEastOrWest()
        Dim f As Form1 = OpenPanel()
        ' The tooltip is set on mouse move, and 130 is an Est entry, so the text ends in E.
        Raise("NotifyIcon1_MouseMove", f.NotifyIcon1, left)
        Assert.Equal("Current Sat 13.0°E", f.NotifyIcon1.Text)
        Registry.CurrentUser.CreateSubKey("Software\Telradex\SS2DiSEqC").SetValue("SATLast", "3450")
        f = OpenPanel()
        Raise("NotifyIcon1_MouseMove", f.NotifyIcon1, left)
        Assert.Equal("Current Sat 15.0°W", f.NotifyIcon1.Text)
    End Sub

    <Fact>
    Public Sub SettingsOkSavesTheValuesAndRebuildsThePanel()
        Dim f As Form1 = OpenPanel()
        ' frmSettings reads the global sett on Load, so the panel must already be open and have
        ' read Settings.ini.
        Dim s As New frmSettings
        s.Show()
        Assert.Equal(3, s.nudMaxButton.Value)
        s.nudMaxButton.Value = 2
        s.btnForeColor.BackColor = Color.FromArgb(10, 255, 0)
        s.btnOK.PerformClick()
        Dim ini As New cIniArray
        Assert.Equal("2", ini.IniGet("Settings.ini", "Settings", "maxb", ""))
        ' The colour is stored as red, green and blue in hex, so 10, 255, 0 becomes 0AFF00.
        Assert.Equal("0AFF00", ini.IniGet("Settings.ini", "Settings", "ForeColor", ""))
        Assert.Equal(exeDir & "\", sett.DefaultDir)
        Dim east As List(Of Button) = Buttons(f.gb)
        Assert.Equal(4, east.Count)
        ' With two buttons in each row, the third button starts a new row on the same form f,
        ' which was rebuilt in place.
        Assert.True(east(2).Top > east(1).Top)
        Assert.Equal(&HFF0AFF00, f.ForeColor.ToArgb)
        Assert.False(s.Visible)
    End Sub

    <Fact>
    Public Sub SettingsCancelChangesNothing()
        OpenPanel()
        Dim s As New frmSettings
        s.Show()
        s.nudMaxButton.Value = 2
        s.btnCancel.PerformClick()
        ' Both sett and the file keep the 3 that WriteIni wrote.
        Assert.Equal(3, sett.MaxButton)
        Assert.Equal("3", New cIniArray().IniGet("Settings.ini", "Settings", "maxb", ""))
    End Sub

    <Fact>
    Public Sub ExitSavesThePositionThatTheNextStartReads()
        ' SetDesktopLocation takes x 120 and y 40, and Exit saves Pos as top,left, that is 40,120.
        RunThenExit(Sub() mainfrm1.SetDesktopLocation(120, 40))
        Assert.Equal("40,120", New cIniArray().IniGet("Settings.ini", "Settings", "Pos", ""))
        ' ReadSettings reads the file back as the next start would, splitting Pos into posTop and
        ' posLeft.
        ReadSettings()
        Assert.Equal(40, sett.posTop)
        Assert.Equal(120, sett.posLeft)
    End Sub

End Class
