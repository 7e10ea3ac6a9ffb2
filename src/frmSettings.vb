''' <summary>
''' Edits the shared settings: Load copies sett's values into the controls, and each colour button
''' holds its colour in its own BackColor. OK copies every value back to sett, saves it, rebuilds
''' the main panel through mainfrm1 and closes. Cancel only closes, so sett and Settings.ini stay as
''' they were.
''' </summary>
Public Class frmSettings

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        nudMaxButton.Value = sett.MaxButton
        txtDefaultDir.Text = sett.DefaultDir
        ' The three colour buttons keep their colours in BackColor, the same property the colour
        ' dialog writes and btnOK_Click reads back.
        btnForeColor.BackColor = sett.Forecolor
        btnLastSatColor.BackColor = sett.LastSatColor
        btnLastSatColorFont.BackColor = sett.LastSatColorFont
    End Sub

    ' Each colour button shows its colour and opens the dialog on it.
    Private Sub ColorButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnForeColor.Click, btnLastSatColor.Click, btnLastSatColorFont.Click
        ' The dialog opens on the button's current colour, so closing it without OK leaves that
        ' colour unchanged.
        ColorDialog1.Color = CType(sender, Button).BackColor
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            CType(sender, Button).BackColor = ColorDialog1.Color
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        sett.MaxButton = nudMaxButton.Value
        sett.DefaultDir = txtDefaultDir.Text
        sett.Forecolor = btnForeColor.BackColor
        sett.LastSatColor = btnLastSatColor.BackColor
        sett.LastSatColorFont = btnLastSatColorFont.BackColor
        ' SaveSettings runs first, so Settings.ini already holds the new values when the panel is
        ' torn down and built again.
        SaveSettings()
        ' Rebuilds the panel in the order Form1.New uses; ReadSettings gives DefaultDir its
        ' trailing backslash back.
        mainfrm1.destroycontrol()
        ReadSettings()
        mainfrm1.CreaControl()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only btnOK copies the controls back, so closing here discards every edit.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
