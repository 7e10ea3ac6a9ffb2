' Shows one button per satellite position, split between the groups gb and gb2, built from
' position and colour pairs in sett. Clicking a button highlights it and starts SS2DiSEqC.exe with
' "sat" and that position. oldbt, lastsatcolor and lastsatcolorfont are shared by CreaControl,
' ButClick and the tray tooltip: they hold the highlighted button and its original colours so
' those colours can be put back. The window is dragged through curx and cury from the form or its
' labels. The tray icon toggles its visibility, and a WM_USER + 1 message shows it.
Imports System.IO
Imports Microsoft.Win32

Public Class Form1

    ''' <summary>
    ''' ReadSettings is called before CreaControl because CreaControl sizes and fills the groups
    ''' from sett, and then sets the form's own size from the groups.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Application.EnableVisualStyles()
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        ReadSettings()
        CreaControl()

        MemoryManagement.FlushMemory()

    End Sub
    ''' <summary>
    ''' Offset of the pressed point inside the dragged control, recorded on left mouse down and
    ''' subtracted from the screen cursor position on move so that the same point stays under the
    ''' cursor.
    ''' </summary>
    Private curx As Integer
    Private cury As Integer
    Private clo As Boolean
    Const WM_USER = &H400
    Private startdvb As Integer

    Dim WithEvents MyBut As System.Windows.Forms.Button
    Dim MyText As Button
    ''' <summary>
    ''' Every position button created by CreaControl is wired to this handler. The Tag holds the
    ''' position and a trailing E or W, and the letter is cut off, so Tag "192E" starts
    ''' SS2DiSEqC.exe with arguments "sat 192". sett.DefaultDir must end with a path separator
    ''' because the file name is appended to it directly.
    ''' </summary>
    Sub ButClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim grp As Control
        Dim ct As Control
        Dim clickedButton As Button = CType(sender, Button)
        For Each grp In Controls
            If TypeOf grp Is GroupBox Then
                For Each ct In grp.Controls
                    If TypeOf ct Is Button Then
                        If ct.GetType() IsNot clickedButton Then
                            CType(ct, Button).FlatStyle = FlatStyle.Standard
                            ' oldbt still shows the highlight colours; lastsatcolor and
                            ' lastsatcolorfont hold its original colours, which are put back here.
                            If CType(ct, Button) Is oldbt Then
                                CType(ct, Button).BackColor = lastsatcolor
                                CType(ct, Button).ForeColor = lastsatcolorfont
                            End If
                        Else
                            clickedButton.FlatStyle = FlatStyle.Flat
                        End If
                    End If
                Next
            End If
        Next
        ' These are saved only after the loop has restored oldbt, because they overwrite oldbt's
        ' saved colours with the clicked button's own colours.
        lastsatcolor = clickedButton.BackColor
        lastsatcolorfont = clickedButton.ForeColor
        clickedButton.FlatStyle = FlatStyle.Flat
        clickedButton.BackColor = sett.LastSatColor
        clickedButton.ForeColor = sett.LastSatColorFont
        Try
            If File.Exists(sett.DefaultDir & "SS2DiSEqC.exe") Then
                Process.Start(sett.DefaultDir & "SS2DiSEqC.exe", "sat " & Microsoft.VisualBasic.Left(sender.Tag, ((sender.Tag.ToString).Length - 1)))
            Else
                MsgBox("The file " & sett.DefaultDir & "SS2DiSEqC.exe is not present!", MsgBoxStyle.Critical)

            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
        ' oldbt moves to the clicked button even when the program was missing or failed to start,
        ' so the highlight and the tray text follow the click either way.
        oldbt = clickedButton
    End Sub

    Private Sub Form1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        ' The offset is relative to the form's client area, and Form1_MouseMove subtracts it from
        ' the screen cursor position.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            curx = e.X
            cury = e.Y
        End If
    End Sub

    Private Sub Form1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim PosX As Integer
            Dim PosY As Integer
            PosX = Cursor.Position.X
            PosY = Cursor.Position.Y
            SetDesktopLocation(PosX - curx, PosY - cury)
        End If
    End Sub

    Private Sub lblEst_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblEst.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            curx = e.X
            ' The label lies lower in the form, so its Top is added for Label1_MouseMove.
            cury = e.Y + lblEst.Top
        End If
    End Sub

    Private Sub lblWest_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblWest.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            curx = e.X
            cury = e.Y
        End If
    End Sub

    Private Sub lblEst_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblEst.MouseMove
        Label1_MouseMove(sender, e)
    End Sub


    Private Sub lblWest_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblWest.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim PosX As Integer
            Dim PosY As Integer
            PosX = Cursor.Position.X
            PosY = Cursor.Position.Y
            ' Unlike lblEst, which adds its Top at mouse down, this handler subtracts lblWest.Top
            ' at move time. With a press at (10, 5) on a label whose Top is 100 and the cursor at
            ' screen (500, 400), the form moves to (490, 295).
            SetDesktopLocation(PosX - curx, PosY - cury - lblWest.Top)
        End If
    End Sub

    ''' <summary>
    ''' sett.Est and sett.West are read as flat arrays alternating a position in tenths of a degree
    ''' and a hex colour, so their lengths are taken to be even. Buttons are 35 by 20 pixels and are
    ''' placed side by side from a 3-pixel left margin.
    ''' </summary>
    Public Sub CreaControl()

        Dim rowStarts(19)
        Dim i As Integer
        For i = 1 To 20
            ' rowStarts holds the multiples of MaxButton (with MaxButton 5: 5, 10, … 100); a button
            ' index found there starts a new row, so only the first 20 rows wrap.
            rowStarts(i - 1) = i * sett.MaxButton
        Next
        Me.ForeColor = sett.Forecolor
        lblEst.ForeColor = Color.FromArgb(0, 0, 0)
        lblWest.ForeColor = Color.FromArgb(0, 0, 0)

        Dim x As Integer
        Dim str As String()
        Dim scol As String()
        ReDim str(sett.Est.Length / 2 - 1)
        ReDim scol(sett.Est.Length / 2 - 1)
        For x = 0 To sett.Est.Length - 1 Step 2
            str(x / 2) = sett.Est(x)
            scol(x / 2) = sett.Est(x + 1)
        Next
        Dim myleft As Integer = 3
        Dim mytop As Integer = 10
        ' Sorting the positions with the colours as items keeps each colour with its position; the
        ' positions compare as numbers, and the reverse makes that order descending.
        Dim bynumber = Comparer(Of String).Create(Function(a, b) Val(a).CompareTo(Val(b)))
        Array.Sort(str, scol, bynumber)
        Array.Reverse(str)
        Array.Reverse(scol)
        For x = 0 To str.Length - 1
            ' With MaxButton 5, x = 5 is found in rowStarts, so the sixth button moves 20 pixels
            ' down and back to the left margin.
            If (Array.IndexOf(rowStarts, x) > -1) Then
                mytop = mytop + 20
                myleft = 3
            End If
            MyText = New Button
            MyText.CreateControl()
            MyText.Height = 20
            MyText.Width = 35
            MyText.Location = New Point(myleft, mytop)
            ' Positions are in tenths of a degree: "192" shows as 19.2° and gets Tag "192E".
            MyText.Text = Format(CDec(CDbl(str(x)) / 10), ".0") & "°"
            MyText.Tag = str(x) & "E"
            MyText.TabStop = False
            ' Prefixing FF makes a six-digit hex colour fully opaque, so "00FF00" becomes
            ' &HFF00FF00.
            MyText.BackColor = Color.FromArgb(Val("&HFF" & scol(x)))

            ' The button matching the last used position takes the highlight and becomes oldbt,
            ' and its own colours are saved the same way ButClick saves them.
            If CDec(Microsoft.VisualBasic.Left(MyText.Tag, MyText.Tag.ToString.Length - 1)) = CDec(sett.LastSat) Then
                oldbt = MyText
                lastsatcolor = MyText.BackColor
                lastsatcolorfont = MyText.ForeColor
                MyText.BackColor = sett.LastSatColor
                MyText.ForeColor = sett.LastSatColorFont
                MyText.FlatStyle = FlatStyle.Flat
            End If
            AddHandler MyText.Click, AddressOf ButClick
            gb.Controls.Add(MyText)
            myleft = myleft + 35
        Next
        ' The height is the last row's top plus the 20-pixel button height and a 5-pixel margin.
        ' lblEst and lblWest take the top and height of their group, and gb2 is placed directly
        ' below gb.
        gb.Height = mytop + 25
        lblEst.Top = gb.Top
        lblEst.Height = gb.Height
        myleft = 3
        mytop = 10
        gb2.Top = gb.Top + gb.Height
        lblWest.Top = gb2.Top
        Dim str2 As String()
        Dim scol2 As String()
        ReDim str2(sett.West.Length / 2 - 1)
        ReDim scol2(sett.West.Length / 2 - 1)
        For x = 0 To sett.West.Length - 1 Step 2
            str2(x / 2) = sett.West(x)
            scol2(x / 2) = sett.West(x + 1)
        Next
        Array.Sort(str2, scol2, bynumber)
        Array.Reverse(str2)
        Array.Reverse(scol2)
        For x = 0 To str2.Length - 1
            If (Array.IndexOf(rowStarts, x) > -1) Then
                mytop = mytop + 20
                myleft = 3
            End If
            MyText = New Button
            MyText.CreateControl()
            MyText.Height = 20
            MyText.Width = 35
            MyText.Location = New Point(myleft, mytop)
            ' West positions are shown as 360 minus the value: "50" shows as 355.0° and gets Tag
            ' "50W".
            MyText.Text = Format((360 - CDec(CDbl(str2(x)) / 10)), "0.0") & "°"
            MyText.BackColor = Color.FromArgb(Val("&HFF" & scol2(x)))
            MyText.Tag = str2(x) & "W"
            MyText.TabStop = False

            If Microsoft.VisualBasic.Left(MyText.Tag, MyText.Tag.ToString.Length - 1) = sett.LastSat Then
                oldbt = MyText
                lastsatcolor = MyText.BackColor
                lastsatcolorfont = MyText.ForeColor
                MyText.BackColor = sett.LastSatColor
                MyText.ForeColor = sett.LastSatColorFont
                MyText.FlatStyle = FlatStyle.Flat
            End If
            AddHandler MyText.Click, AddressOf ButClick
            gb2.Controls.Add(MyText)
            myleft = myleft + 35
        Next
        gb2.Height = mytop + 25
        ' The width is a 3-pixel left margin, 35 pixels per button and 4 more, so MaxButton 5
        ' gives 182. The form is then sized to fit gb2 with 3 extra pixels.
        gb.Width = sett.MaxButton * 35 + 7
        gb2.Width = sett.MaxButton * 35 + 7
        lblWest.Height = gb2.Height
        Me.Width = gb2.Left + gb2.Width + 3
        Me.Height = gb2.Top + gb2.Height + 3
        MemoryManagement.FlushMemory()
    End Sub


    ''' <summary>
    ''' The loops count down because disposing a control removes it from its parent's Controls and
    ''' shifts the later indices; counting up would skip buttons.
    ''' </summary>
    Public Sub destroycontrol()
        Dim i As Integer

        For i = gb.Controls.Count - 1 To 0 Step -1
            If TypeOf (gb.Controls(i)) Is Button Then
                gb.Controls(i).Dispose()
            End If
        Next

        For i = gb2.Controls.Count - 1 To 0 Step -1
            If TypeOf (gb2.Controls(i)) Is Button Then
                gb2.Controls(i).Dispose()
            End If
        Next
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Dim newSettings As New frmSettings
        newSettings.Show()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        ' Close raises Form1_Closing, which saves the window position before the application
        ' exits.
        Me.Close()
        Application.Exit()
    End Sub


    ''' <summary>
    ''' The tray tooltip is rebuilt from oldbt's Tag the same way the button text is made: "192E"
    ''' gives "Current Sat 19.2°E" and "50W" gives "Current Sat 355.0°W". Any exception, such as
    ''' oldbt being Nothing before a position is set, is swallowed and the tooltip keeps its
    ''' previous text.
    ''' </summary>
    Private Sub NotifyIcon1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseMove
        Dim c As String
        Try
            If Microsoft.VisualBasic.Right(oldbt.Tag.ToString, 1) = "E" Then
                c = Format(CDec(Microsoft.VisualBasic.Left(oldbt.Tag, oldbt.Tag.ToString.Length - 1)) / 10, "0.0") & "°E"
            Else
                c = Format(360 - (CDec(Microsoft.VisualBasic.Left(oldbt.Tag, oldbt.Tag.ToString.Length - 1)) / 10), "0.0") & "°W"
            End If
            NotifyIcon1.Text = "Current Sat " & c
        Catch ex As Exception
        End Try

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The form is only hidden, so the tray icon or a WM_USER + 1 message can bring it back.
        Me.Hide()
    End Sub

    Private Sub Label1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            curx = e.X
            cury = e.Y
        End If
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim PosX As Integer
            Dim PosY As Integer
            PosX = Cursor.Position.X
            PosY = Cursor.Position.Y
            SetDesktopLocation(PosX - curx, PosY - cury)
        End If
    End Sub

    ''' <summary>
    ''' Left clicks on the tray icon toggle the form between shown and hidden.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Me.Visible Then
                Me.Hide()
            Else
                Me.Show()
            End If
        End If
    End Sub

    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim objIniFile As New cIniArray
        ' This saves "Top,Left" to Settings.ini in the current directory, as Form1_Load reads it.
        objIniFile.IniWrite(".\Settings.ini", "Settings", "pos", Me.Top & "," & Me.Left)
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Top and Left come from sett, matching the Top,Left order that Form1_Closing writes.
        Me.Top = sett.posTop
        Me.Left = sett.posLeft

    End Sub


    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        ' Settings.ini is opened with its associated program and resolved against the current
        ' directory, the same relative path that Form1_Closing writes to.
        Process.Start(".\Settings.ini")
    End Sub
    ''' <summary>
    ''' A message numbered WM_USER + 1 sent to this window shows the form and is not passed on;
    ''' every other message goes to the base handler.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_USER + 1 Then
            Me.Show()
        Else
            MyBase.WndProc(m)
        End If
    End Sub

    Private Sub lblEst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblEst.Click


    End Sub
End Class
