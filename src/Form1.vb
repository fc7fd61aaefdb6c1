Imports Microsoft.Win32

''' <summary>
''' Main window. Reads the Winlogon auto-logon values on load, lets the user edit them, writes them
''' back on Apply and can export them as a .reg file.
''' </summary>
Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Staging values between the registry and the text boxes. Every save path reloads them from
    ''' the controls first.
    ''' </summary>
    Public strLogin As String, strPassword As String, strDomain As String

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ReadSettings()
        RefreshForm()
        ' ReadSettings sets the check boxes, which fires their CheckedChanged handlers and enables
        ' Apply, so Apply is switched off again only after loading.
        ApplyButton.Enabled = False
    End Sub

    Private Sub Form1_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        End
    End Sub

    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        End
    End Sub

    Private Sub mnuPasteLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPasteLogin.Click
        strLogin = SystemInformation.UserName
        ' The current user's password cannot be read back, so it is left empty for the user to
        ' type.
        strPassword = ""
        strDomain = SystemInformation.UserDomainName
        ' Shows the same label that ReadSettings adds to the list. Saving maps any text starting
        ' with "None" back to the computer name.
        If strDomain = SystemInformation.ComputerName Then strDomain = "None (Local account on " & SystemInformation.ComputerName & ")"
        ApplyButton.Enabled = True
        RefreshForm()
    End Sub

    Sub RefreshForm()
        LoginBox.Text = strLogin
        PasswordBox.Text = strPassword
        DomainBox.Text = strDomain
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        End
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim strAboutBox As String, strWinTitle As String
        strWinTitle = "About LogonEdit"
        strAboutBox = "LogonEdit v1.02 is freeware and was created by John Sample." & vbCrLf
        strAboutBox &= "Copyright " & ChrW(169) & "2004 Sample Software." & vbCrLf & vbCrLf
        strAboutBox &= "This program requires the Microsoft .NET Framework v1.1 or higher."
        strAboutBox &= vbCrLf & vbCrLf & "For details, please visit www.sample-software.example."
        MsgBox(strAboutBox, MsgBoxStyle.OKOnly, strWinTitle)
    End Sub

    Sub ReadSettings()
        ' Obtains the current values from the Registry and stores them in appropriate variables.

        Dim keyName As String, key As RegistryKey, WorkDomain As String

        Try
            keyName = "Software\Microsoft\Windows NT\CurrentVersion\Winlogon"
            key = Registry.LocalMachine.OpenSubKey(keyName, False)

            ' Check if key exists, if not, don't proceed.
            If Not key Is Nothing Then
                ' Check if automatic logon is enabled.
                If Val(key.GetValue("AutoAdminLogon", 0)) = 1 Then
                    ' Ok, enable logon, and read settings.
                    EnableAutomaticLogonBox.Checked = True
                    strLogin = Convert.ToString(key.GetValue("DefaultUserName"))
                    strPassword = Convert.ToString(key.GetValue("DefaultPassword"))
                    strDomain = Convert.ToString(key.GetValue("DefaultDomainName"))
                    ' A domain equal to the computer name (ignoring case) means a local account.
                    ' It is shown as the "None (...)" label, e.g. "PC1" becomes "None (Local
                    ' account on PC1)".
                    If LCase(strDomain) = LCase(SystemInformation.ComputerName) Then strDomain = "None (Local account on " & SystemInformation.ComputerName & ")"
                Else
                    ' Automatic logon disabled. Keep copy of last used domain name, other values not important.
                    EnableAutomaticLogonBox.Checked = False
                    ' With auto-logon off the fields are cleared. The stored domain is kept only
                    ' so it can be offered in the drop-down list.
                    strPassword = Nothing
                    strLogin = Nothing
                    strDomain = Nothing
                    WorkDomain = Convert.ToString(key.GetValue("DefaultDomainName"))
                End If

                ' Now find out if logon is forced.
                If Val(key.GetValue("ForceAutoLogon", 0)) = 1 Then
                    ForceLogonBox.Checked = True
                Else
                    ForceLogonBox.Checked = False
                End If
                key.Close()

            End If

            ' Add local domain to list, preferably should use something like Environment.MachineName,
            ' but that one is not Win9x compatible.
            DomainBox.Items.Add("None (Local account on " & SystemInformation.ComputerName & ")")
            ' WorkDomain is set only when auto-logon is off. When auto-logon is on, or the value
            ' is empty, only the local entry is listed.
            If WorkDomain <> "" Then
                If LCase(WorkDomain) <> LCase(SystemInformation.ComputerName) Then
                    DomainBox.Items.Add(WorkDomain)
                End If
            End If
        Catch
            ' Only error 5 is reported, and it closes the form. Any other error is ignored,
            ' leaving whatever was read before it.
            If Err.Number = 5 Then
                MsgBox("Your current .NET Framework security configuration will not grant" & vbCrLf & _
                    "the required permissions to run LogonEdit from its current location.", MsgBoxStyle.Critical, _
                    "Error")
                ' Closing raises Form1_Closed, which ends the whole program.
                Me.Close()
            End If
        End Try
    End Sub

    Sub StoreSettings()
        ' Stores the current settings in the corresponding Registry values.

        Dim keyName As String, key As RegistryKey

        Try
            keyName = "Software\Microsoft\Windows NT\CurrentVersion\Winlogon"
            ' Opening the key for writing raises an exception without sufficient rights, which
            ' lands in the Catch below.
            key = Registry.LocalMachine.OpenSubKey(keyName, True)

            ' Load current settings from form.
            strLogin = LoginBox.Text
            strPassword = PasswordBox.Text
            strDomain = DomainBox.Text

            ' Check if key exists, otherwise don't proceed.
            If Not key Is Nothing Then
                ' Check if automatic logon is enabled.
                If EnableAutomaticLogonBox.Checked Then
                    ' Store all three values.
                    key.SetValue("DefaultUserName", strLogin)
                    key.SetValue("DefaultPassword", strPassword)
                    ' Any domain text whose first four characters are "None" counts as local and
                    ' is stored as the computer name, e.g. "None (Local account on PC1)" becomes
                    ' "PC1".
                    If Strings.Left(strDomain, 4) = "None" Then
                        key.SetValue("DefaultDomainName", SystemInformation.ComputerName)
                    Else
                        key.SetValue("DefaultDomainName", strDomain)
                    End If

                    ' Enable automatic logon
                    key.SetValue("AutoAdminLogon", "1")

                    ' Check if logon is forced
                    If ForceLogonBox.Checked Then
                        key.SetValue("ForceAutoLogon", "1")
                    Else
                        key.SetValue("ForceAutoLogon", "0")
                    End If
                    ' The user and domain names are left in place when auto-logon is off, so
                    ' ReadSettings can still offer the last domain.
                    key.Close()
                Else
                    ' Automatic logon is disabled.
                    ' We can delete the password as well.
                    key.SetValue("DefaultPassword", "")

                    ' Disable automatic logon
                    key.SetValue("AutoAdminLogon", "0")

                    ' Disable forced logon
                    key.SetValue("ForceAutoLogon", "0")
                    key.Close()
                End If
            End If
        Catch
            If Err.Number = 5 Then
                MsgBox("Your current .NET Framework security configuration will not grant" & vbCrLf & _
                       "the required permissions to run LogonEdit from its current location.", MsgBoxStyle.Critical, _
                       "Error")
                Me.Close()
            End If
        End Try
    End Sub

    Private Function EscapeRegString(ByVal value As String) As String
        ' Backslashes and quotes must be escaped in Registry files.
        If value Is Nothing Then Return ""
        ' Backslashes must be doubled before quotes are escaped. Otherwise the backslash added for
        ' each quote would be doubled too. Example: a"b\c becomes a\"b\\c.
        Return value.Replace("\", "\\").Replace("""", "\""")
    End Function

    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        ' Generate a Registry file or something..
        Dim strRegContent As String

        ' Obtain current values from form.
        strLogin = LoginBox.Text
        strPassword = PasswordBox.Text
        strDomain = DomainBox.Text

        ' A local account is stored under the computer name.
        Dim strRegDomain As String = strDomain
        ' Same mapping as StoreSettings, so an exported file matches what Apply would write.
        If Strings.Left(strRegDomain, 4) = "None" Then strRegDomain = SystemInformation.ComputerName

        ' Create content for file
        strRegContent = "Windows Registry Editor Version 5.00" & vbCrLf & vbCrLf
        strRegContent &= "; Generated by LogonEdit 1.0" & vbCrLf & vbCrLf
        strRegContent &= "[HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\Winlogon]"
        strRegContent &= vbCrLf & Chr(34) & "DefaultDomainName" & Chr(34) & "=" & Chr(34)
        strRegContent &= EscapeRegString(strRegDomain) & Chr(34) & vbCrLf & Chr(34) & "DefaultUserName" & Chr(34)
        strRegContent &= "=" & Chr(34) & EscapeRegString(strLogin) & Chr(34) & vbCrLf & Chr(34)
        strRegContent &= "AutoAdminLogon" & Chr(34) & "=" & Chr(34)
        If EnableAutomaticLogonBox.Checked Then
            strRegContent &= "1"
        Else
            strRegContent &= "0"
        End If
        ' The exported file always contains all five values, including the password as typed, even
        ' when auto-logon is unchecked.
        strRegContent &= Chr(34) & vbCrLf & Chr(34) & "DefaultPassword" & Chr(34) & "="
        strRegContent &= Chr(34) & EscapeRegString(strPassword) & Chr(34) & vbCrLf & Chr(34)
        strRegContent &= "ForceAutoLogon" & Chr(34) & "=" & Chr(34)
        If ForceLogonBox.Checked Then
            strRegContent &= "1"
        Else
            strRegContent &= "0"
        End If
        strRegContent &= Chr(34) & vbCrLf

        ' Show dialog box.
        SaveFileDialog1.Filter = "Registry files (*.reg)|*.reg"
        ' Cleared so that a cancelled dialog leaves FileName empty and nothing is written.
        SaveFileDialog1.FileName = ""
        SaveFileDialog1.ShowDialog()

        ' Dialog box is only shown to avoid overwriting of files.
        ' So if no file is selected, continue.
        If SaveFileDialog1.FileName <> "" Then
            ' Save data to file selected.
            FileOpen(1, SaveFileDialog1.FileName, OpenMode.Output)
            ' PrintLine appends one more line break after the content.
            PrintLine(1, strRegContent)
            FileClose(1)
        End If
    End Sub

    Private Sub ApplyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
        StoreSettings()
        ' Stays disabled until the next edit or check box change.
        ApplyButton.Enabled = False
    End Sub

    Private Sub DomainBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DomainBox.KeyPress
        ApplyButton.Enabled = True
    End Sub

    Private Sub PasswordBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles PasswordBox.KeyPress
        ApplyButton.Enabled = True
    End Sub

    Private Sub LoginBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles LoginBox.KeyPress
        ApplyButton.Enabled = True
    End Sub

    Private Sub EnableAutomaticLogonBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnableAutomaticLogonBox.CheckedChanged
        ApplyButton.Enabled = True
    End Sub

    Private Sub ForceLogonBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ForceLogonBox.CheckedChanged
        ApplyButton.Enabled = True
    End Sub

    Private Sub DomainBox_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DomainBox.SelectedValueChanged
        ApplyButton.Enabled = True
    End Sub
End Class
