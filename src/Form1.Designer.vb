Partial Class Form1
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents LoginBox As System.Windows.Forms.TextBox
    Friend WithEvents PasswordBox As System.Windows.Forms.TextBox
    Friend WithEvents DomainBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPasteLogin As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents ForceLogonBox As System.Windows.Forms.CheckBox
    Friend WithEvents EnableAutomaticLogonBox As System.Windows.Forms.CheckBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MainMenu = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuSave = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuPasteLogin = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.LoginBox = New System.Windows.Forms.TextBox
        Me.PasswordBox = New System.Windows.Forms.TextBox
        Me.DomainBox = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ExitButton = New System.Windows.Forms.Button
        Me.ForceLogonBox = New System.Windows.Forms.CheckBox
        Me.EnableAutomaticLogonBox = New System.Windows.Forms.CheckBox
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ApplyButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.MenuItem2, Me.MenuItem3})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSave, Me.mnuExit})
        Me.MenuItem1.Text = "&File"
        '
        'mnuSave
        '
        Me.mnuSave.Index = 0
        Me.mnuSave.Text = "&Save As..."
        '
        'mnuExit
        '
        Me.mnuExit.Index = 1
        Me.mnuExit.Text = "E&xit"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPasteLogin})
        Me.MenuItem2.Text = "&Edit"
        '
        'mnuPasteLogin
        '
        Me.mnuPasteLogin.Index = 0
        Me.mnuPasteLogin.Text = "&Paste Current Login"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAbout})
        Me.MenuItem3.Text = "&Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 0
        Me.mnuAbout.Text = "&About"
        '
        'LoginBox
        '
        Me.LoginBox.Location = New System.Drawing.Point(8, 24)
        Me.LoginBox.Name = "LoginBox"
        Me.LoginBox.Size = New System.Drawing.Size(112, 20)
        Me.LoginBox.TabIndex = 1
        Me.LoginBox.Text = "Login"
        '
        'PasswordBox
        '
        Me.PasswordBox.Location = New System.Drawing.Point(128, 24)
        Me.PasswordBox.Name = "PasswordBox"
        Me.PasswordBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.PasswordBox.Size = New System.Drawing.Size(112, 20)
        Me.PasswordBox.TabIndex = 2
        Me.PasswordBox.Text = "TextBox2"
        '
        'DomainBox
        '
        Me.DomainBox.Location = New System.Drawing.Point(8, 72)
        Me.DomainBox.Name = "DomainBox"
        Me.DomainBox.Size = New System.Drawing.Size(232, 21)
        Me.DomainBox.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Login:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(128, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Password:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 16)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Domain name:"
        '
        'ExitButton
        '
        Me.ExitButton.Location = New System.Drawing.Point(176, 136)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(64, 24)
        Me.ExitButton.TabIndex = 0
        Me.ExitButton.Text = "&Close"
        '
        'ForceLogonBox
        '
        Me.ForceLogonBox.Location = New System.Drawing.Point(8, 104)
        Me.ForceLogonBox.Name = "ForceLogonBox"
        Me.ForceLogonBox.Size = New System.Drawing.Size(96, 16)
        Me.ForceLogonBox.TabIndex = 4
        Me.ForceLogonBox.Text = "&Force Logon"
        Me.ToolTip1.SetToolTip(Me.ForceLogonBox, "When enabled, will immediately initiate another logon after a user has logged off" & _
                ".")
        '
        'EnableAutomaticLogonBox
        '
        Me.EnableAutomaticLogonBox.Location = New System.Drawing.Point(8, 128)
        Me.EnableAutomaticLogonBox.Name = "EnableAutomaticLogonBox"
        Me.EnableAutomaticLogonBox.Size = New System.Drawing.Size(120, 16)
        Me.EnableAutomaticLogonBox.TabIndex = 8
        Me.EnableAutomaticLogonBox.Text = "Enable Auto &logon"
        Me.ToolTip1.SetToolTip(Me.EnableAutomaticLogonBox, "When enabled, will attempt to automatically log on after booting using the specif" & _
                "ied credentials.")
        '
        'ApplyButton
        '
        Me.ApplyButton.Enabled = False
        Me.ApplyButton.Location = New System.Drawing.Point(176, 104)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(64, 24)
        Me.ApplyButton.TabIndex = 9
        Me.ApplyButton.Text = "&Apply"
        '
        'Form1
        '
        Me.AutoScale = False
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(250, 169)
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.EnableAutomaticLogonBox)
        Me.Controls.Add(Me.ForceLogonBox)
        Me.Controls.Add(Me.ExitButton)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DomainBox)
        Me.Controls.Add(Me.PasswordBox)
        Me.Controls.Add(Me.LoginBox)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LogonEdit v1.02"
        Me.ResumeLayout(False)

    End Sub

End Class
