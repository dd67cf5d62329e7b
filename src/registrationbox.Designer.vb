Partial Class registrationbox
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents regname As System.Windows.Forms.TextBox
    Friend WithEvents regkey As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.regname = New System.Windows.Forms.TextBox
        Me.regmessage = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.regkey = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'regname
        '
        Me.regname.Location = New System.Drawing.Point(32, 88)
        Me.regname.Name = "regname"
        Me.regname.Size = New System.Drawing.Size(224, 20)
        Me.regname.TabIndex = 0
        Me.regname.Text = ""
        '
        'regmessage
        '
        Me.regmessage.Location = New System.Drawing.Point(32, 8)
        Me.regmessage.Name = "regmessage"
        Me.regmessage.Size = New System.Drawing.Size(240, 56)
        Me.regmessage.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(32, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Name"
        '
        'regkey
        '
        Me.regkey.Location = New System.Drawing.Point(32, 136)
        Me.regkey.Name = "regkey"
        Me.regkey.Size = New System.Drawing.Size(224, 20)
        Me.regkey.TabIndex = 3
        Me.regkey.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(32, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Registration number"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(24, 184)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "OK"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(112, 184)
        Me.Button2.Name = "Button2"
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "Cancel"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(200, 184)
        Me.Button3.Name = "Button3"
        Me.Button3.TabIndex = 7
        Me.Button3.Text = "Remove"
        '
        'registrationbox
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 229)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Button3, Me.Button2, Me.Button1, Me.Label3, Me.regkey, Me.Label2, Me.regmessage, Me.regname})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "registrationbox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registration"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents regmessage As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
End Class
