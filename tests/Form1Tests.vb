''' <summary>
''' Drives the real Form1 under Mono's registry emulation, one test at a time (one display, one
''' registry). Form1_Closed ends the process, so a form is disposed, never closed.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' The exact text the domain box shows for a local account. Tests compare against it, and they
    ''' also type it in to choose the local account, which Apply and Save As then write out as the
    ''' computer name.
    ''' </summary>
    Shared ReadOnly LocalLabel As String = "None (Local account on " & SystemInformation.ComputerName & ")"
    Private mainForm As Form1

    ''' <summary>
    ''' It sits in the shared constructor so that it runs once per run, before the first call to
    ''' Winlogon. Every test in the run shares this one store, which is why Open rewrites all five
    ''' values each time.
    ''' </summary>
    Shared Sub New()
        ' The run's own registry, set before anything opens a key.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()))
    End Sub

    ''' <summary>
    ''' CreateSubKey opens the key, or creates it in the empty store. Each call returns a new key,
    ''' so callers wrap it in Using.
    ''' </summary>
    Private Shared Function Winlogon() As RegistryKey
        Return Registry.LocalMachine.CreateSubKey("Software\Microsoft\Windows NT\CurrentVersion\Winlogon")
    End Function

    ' Writes the Winlogon values, then shows Form1 as the program starts it.
    Private Sub Open(autoAdminLogon As String, domain As String, force As String)
        ' All five values are written every time, so values left by an earlier test are replaced
        ' before Form1 reads them.
        Using key = Winlogon()
            key.SetValue("AutoAdminLogon", autoAdminLogon)
            key.SetValue("DefaultUserName", "bob")
            key.SetValue("DefaultPassword", "pw")
            key.SetValue("DefaultDomainName", domain)
            key.SetValue("ForceAutoLogon", force)
        End Using
        ' Show is non-modal, so Open returns with the form loaded and its controls filled.
        mainForm = New Form1()
        mainForm.Show()
    End Sub

    ''' <summary>
    ''' It returns Object so that late binding lets tests use Text, Checked, Items or PerformClick
    ''' without casts. An unknown name yields Nothing, which fails at the member access.
    ''' </summary>
    Private Function Ctl(name As String) As Object
        Return mainForm.Controls(name)
    End Function

    ''' <summary>
    ''' GetValue returns Object, which is converted to String on return.
    ''' </summary>
    Private Function Stored(name As String) As String
        Using key = Winlogon()
            Return key.GetValue(name)
        End Using
    End Function

    ' Clicks item, while a timer hands the modal window it opens to answer.
    Private Shared Sub ClickAnswering(item As MenuItem, answer As Action(Of Form))
        ' Here PerformClick does not return while the modal window is open. That window's message
        ' loop keeps raising Tick every 200 ms until a modal form is found. Stopping the timer
        ' before answering keeps a later tick from answering a second time.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                ' The main form was shown non-modally, so only the opened dialog has Modal set.
                For Each window As Form In Application.OpenForms
                    If window.Modal Then
                        timer.Stop()
                        answer(window)
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        item.PerformClick()
        timer.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mainForm.Dispose()
    End Sub

    <Fact>
    Public Sub StartShowsStoredValuesWithLocalDomainLabel()
        ' The stored domain is the upper-cased computer name, yet the box still shows LocalLabel.
        Open("1", UCase(SystemInformation.ComputerName), "1")
        Assert.Equal("LogonEdit v1.02", mainForm.Text)
        Assert.Equal({"&File", "&Edit", "&Help"}, mainForm.Menu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text))
        Assert.Equal("bob", Ctl("LoginBox").Text)
        Assert.Equal("pw", Ctl("PasswordBox").Text)
        Assert.Equal(LocalLabel, Ctl("DomainBox").Text)
        Assert.True(Ctl("EnableAutomaticLogonBox").Checked)
        Assert.True(Ctl("ForceLogonBox").Checked)
        Assert.False(Ctl("ApplyButton").Enabled)
    End Sub

    ' A stored domain is offered unless it is empty or the computer name, in any case.
    Public Shared ReadOnly StoredDomains As Object()() = {
        New Object() {"CORP", True}, New Object() {"", False}, New Object() {UCase(SystemInformation.ComputerName), False}}

    ''' <summary>
    ''' Each row gives the stored domain and whether it should appear after LocalLabel in the domain
    ''' list.
    ''' </summary>
    <Theory>
    <MemberData(NameOf(StoredDomains))>
    Public Sub StartWithAutoLogonOffClearsFieldsAndOffersStoredDomain(domain As String, offered As Boolean)
        Open("0", domain, "0")
        ' Joining the three texts checks that all are empty with a single assertion.
        Assert.Equal("", Ctl("LoginBox").Text & Ctl("PasswordBox").Text & Ctl("DomainBox").Text)
        Assert.False(Ctl("EnableAutomaticLogonBox").Checked)
        Assert.False(Ctl("ForceLogonBox").Checked)
        Dim expected As New List(Of String) From {LocalLabel}
        If offered Then expected.Add(domain)
        Dim items As ComboBox.ObjectCollection = Ctl("DomainBox").Items
        Assert.Equal(expected, items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub ApplyStoresValuesAndMapsLocalLabelToComputerName()
        ' The stored domain is CORP, but choosing LocalLabel must store
        ' SystemInformation.ComputerName as it is, not upper-cased.
        Open("0", "CORP", "1")
        Ctl("LoginBox").Text = "alice"
        Ctl("PasswordBox").Text = "secret"
        Ctl("DomainBox").Text = LocalLabel
        Ctl("EnableAutomaticLogonBox").Checked = True
        Ctl("ForceLogonBox").Checked = False
        Ctl("ApplyButton").PerformClick()
        Assert.Equal("alice", Stored("DefaultUserName"))
        Assert.Equal("secret", Stored("DefaultPassword"))
        Assert.Equal(SystemInformation.ComputerName, Stored("DefaultDomainName"))
        Assert.Equal("1", Stored("AutoAdminLogon"))
        Assert.Equal("0", Stored("ForceAutoLogon"))
        Assert.False(Ctl("ApplyButton").Enabled)
    End Sub

    <Fact>
    Public Sub ApplyWithAutoLogonOffClearsPasswordAndKeepsUserAndDomain()
        ' With automatic logon off, the typed user alice is not stored and bob stays. The password
        ' is cleared, and ForceAutoLogon becomes 0 although its box stayed checked.
        Open("1", "CORP", "1")
        Ctl("LoginBox").Text = "alice"
        Ctl("EnableAutomaticLogonBox").Checked = False
        Ctl("ApplyButton").PerformClick()
        Assert.Equal("bob", Stored("DefaultUserName"))
        Assert.Equal("CORP", Stored("DefaultDomainName"))
        Assert.Equal("", Stored("DefaultPassword"))
        Assert.Equal("0", Stored("AutoAdminLogon"))
        Assert.Equal("0", Stored("ForceAutoLogon"))
    End Sub

    <Fact>
    Public Sub EachEditEnablesApply()
        Open("0", "CORP", "0")
        ' OnKeyPress is protected, so it is called by reflection to raise KeyPress as a typed key
        ' would, without changing the text.
        Dim onKeyPress = GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim edits As New List(Of Action) From {
            Sub() onKeyPress.Invoke(Ctl("LoginBox"), {New KeyPressEventArgs("x"c)}),
            Sub() onKeyPress.Invoke(Ctl("PasswordBox"), {New KeyPressEventArgs("x"c)}),
            Sub() onKeyPress.Invoke(Ctl("DomainBox"), {New KeyPressEventArgs("x"c)}),
            Sub() Ctl("DomainBox").SelectedIndex = 1,
            Sub() Ctl("EnableAutomaticLogonBox").Checked = True,
            Sub() Ctl("ForceLogonBox").Checked = True}
        For Each edit In edits
            ' Resetting before each edit makes each edit prove on its own that it enables Apply.
            Ctl("ApplyButton").Enabled = False
            edit()
            Assert.True(Ctl("ApplyButton").Enabled)
        Next
    End Sub

    <Fact>
    Public Sub SaveAsWritesEscapedRegFile()
        Open("1", "CORP", "1")
        ' The quote and backslash must come out as \" and \\ in the file.
        Ctl("LoginBox").Text = "a""b\c"
        Ctl("PasswordBox").Text = "p\w"
        Ctl("DomainBox").Text = LocalLabel
        Dim file = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".reg")
        ' This is the first item of the File menu. The answer assumes the dialog's active control
        ' takes the file name and its accept button confirms.
        ClickAnswering(mainForm.Menu.MenuItems(0).MenuItems(0),
            Sub(dialog)
                dialog.ActiveControl.Text = file
                dialog.AcceptButton.PerformClick()
            End Sub)
        ' The order of values and the empty last line are part of what is checked. LocalLabel is
        ' written as the computer name here as well.
        Assert.Equal({
            "Windows Registry Editor Version 5.00", "",
            "; Generated by LogonEdit 1.0", "",
            "[HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows NT\CurrentVersion\Winlogon]",
            """DefaultDomainName""=""" & SystemInformation.ComputerName & """",
            """DefaultUserName""=""a\""b\\c""",
            """AutoAdminLogon""=""1""",
            """DefaultPassword""=""p\\w""",
            """ForceAutoLogon""=""1""", ""}, IO.File.ReadAllLines(file))
    End Sub

    <Fact>
    Public Sub CancelledSaveAsWritesNothing()
        Open("1", "CORP", "1")
        Dim file = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".reg")
        ClickAnswering(mainForm.Menu.MenuItems(0).MenuItems(0),
            Sub(dialog)
                dialog.ActiveControl.Text = file
                ' Closing without the accept button cancels the dialog, so no file may be created.
                dialog.Close()
            End Sub)
        Assert.False(IO.File.Exists(file))
    End Sub

    <Fact>
    Public Sub PasteCurrentLoginFillsCurrentUser()
        Open("1", "CORP", "1")
        ' This is the first item of the Edit menu. Only the login changes, and the change enables
        ' Apply.
        mainForm.Menu.MenuItems(1).MenuItems(0).PerformClick()
        Assert.Equal(SystemInformation.UserName, Ctl("LoginBox").Text)
        Assert.Equal("", Ctl("PasswordBox").Text)
        Assert.Equal(LocalLabel, Ctl("DomainBox").Text)
        Assert.True(Ctl("ApplyButton").Enabled)
    End Sub

    <Fact>
    Public Sub AboutShowsAboutBox()
        Open("1", "CORP", "1")
        Dim caption As String = Nothing
        ' This is the first item of the Help menu. The caption is captured before the box closes.
        ClickAnswering(mainForm.Menu.MenuItems(2).MenuItems(0),
            Sub(box)
                caption = box.Text
                box.Close()
            End Sub)
        Assert.Equal("About LogonEdit", caption)
    End Sub
End Class
