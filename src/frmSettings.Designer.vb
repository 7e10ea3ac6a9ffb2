Partial Class frmSettings
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents nudMaxButton As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtDefaultDir As System.Windows.Forms.TextBox
    Friend WithEvents btnForeColor As System.Windows.Forms.Button
    Friend WithEvents btnLastSatColor As System.Windows.Forms.Button
    Friend WithEvents btnLastSatColorFont As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.nudMaxButton = New System.Windows.Forms.NumericUpDown
        Me.txtDefaultDir = New System.Windows.Forms.TextBox
        Me.btnForeColor = New System.Windows.Forms.Button
        Me.btnLastSatColor = New System.Windows.Forms.Button
        Me.btnLastSatColorFont = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        CType(Me.nudMaxButton, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 16)
        Me.Label1.Text = "Buttons per row"
        '
        'nudMaxButton
        '
        Me.nudMaxButton.Location = New System.Drawing.Point(150, 10)
        Me.nudMaxButton.Name = "nudMaxButton"
        Me.nudMaxButton.Size = New System.Drawing.Size(50, 20)
        Me.nudMaxButton.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(240, 16)
        Me.Label2.Text = "Folder of SS2DiSEqC.exe"
        '
        'txtDefaultDir
        '
        Me.txtDefaultDir.Location = New System.Drawing.Point(8, 58)
        Me.txtDefaultDir.Name = "txtDefaultDir"
        Me.txtDefaultDir.Size = New System.Drawing.Size(240, 20)
        Me.txtDefaultDir.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 90)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(140, 16)
        Me.Label3.Text = "Button text colour"
        '
        'btnForeColor
        '
        Me.btnForeColor.Location = New System.Drawing.Point(150, 86)
        Me.btnForeColor.Name = "btnForeColor"
        Me.btnForeColor.Size = New System.Drawing.Size(50, 20)
        Me.btnForeColor.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 114)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(140, 16)
        Me.Label4.Text = "Last sat colour"
        '
        'btnLastSatColor
        '
        Me.btnLastSatColor.Location = New System.Drawing.Point(150, 110)
        Me.btnLastSatColor.Name = "btnLastSatColor"
        Me.btnLastSatColor.Size = New System.Drawing.Size(50, 20)
        Me.btnLastSatColor.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 138)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(140, 16)
        Me.Label5.Text = "Last sat text colour"
        '
        'btnLastSatColorFont
        '
        Me.btnLastSatColorFont.Location = New System.Drawing.Point(150, 134)
        Me.btnLastSatColorFont.Name = "btnLastSatColorFont"
        Me.btnLastSatColorFont.Size = New System.Drawing.Size(50, 20)
        Me.btnLastSatColorFont.TabIndex = 4
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(92, 170)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(173, 170)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        '
        'frmSettings
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(256, 202)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.nudMaxButton)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtDefaultDir)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnForeColor)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnLastSatColor)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnLastSatColorFont)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Settings"
        Me.TopMost = True
        CType(Me.nudMaxButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
