Imports Microsoft.Win32

Public Class SettingsTests
    Private Const RunKey = "SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
    ' Under Mono, Application.ProductName names the calling assembly: the program's code gives its own.
    Private Shared ReadOnly ProductName As String = GetType(Settings).Assembly.GetName().Name

    Private Shared Sub SetRunValue(value As String)
        Using key = Registry.CurrentUser.OpenSubKey(RunKey, True)
            key.SetValue(ProductName, value)
        End Using
    End Sub

    Private Shared Function RunValue() As Object
        Using key = Registry.CurrentUser.OpenSubKey(RunKey)
            Return key.GetValue(ProductName)
        End Using
    End Function

    <Fact>
    Sub ShowsSavedStateWhenLoggedIn()
        SaveSettings(LogIn(), True)
        My.Settings.Directories = Nothing
        SetRunValue("""" & Application.ExecutablePath & """")
        Using form As New Settings
            form.Show()
            Assert.Equal({"C:\"}, form.directoryList.Items.Cast(Of String)())
            Assert.Equal(KnownEmail, form.emailText.Text)
            Assert.Equal("Logged In", form.statusText.Text)
            Assert.Equal("authenticated", form.codeText.Text)
            Assert.True(form.StartWithWindowsCheckBox.Checked)
            Assert.True(form.AutoStartCheckBox.Checked And form.AutoStartCheckBox.Enabled)
        End Using
    End Sub

    <Fact>
    Sub ShowsSavedStateWithRefusedToken()
        SaveSettings("not-a-token", True, "/tmp")
        SetRunValue("""/elsewhere/ActivityMonitor.exe""")
        Using form As New Settings
            form.Show()
            Assert.Equal({"/tmp"}, form.directoryList.Items.Cast(Of String)())
            Assert.Equal("Unauthorised", form.statusText.Text)
            Assert.False(form.StartWithWindowsCheckBox.Checked)
            Assert.False(form.AutoStartCheckBox.Checked Or form.AutoStartCheckBox.Enabled)
        End Using
    End Sub

    <Fact>
    Sub AddDirectoryRefusesListedAndLowerDirectories()
        SaveSettings("", False)
        Dim folder = NewDirectory()
        Using form As New Settings
            form.Show()
            Dim add = Function(path As String)
                          form.FolderBrowserDialog.SelectedPath = path
                          Return Answer(AddressOf form.addDirectoryButton.PerformClick, "OK", "OK")
                      End Function
            Assert.Single(add(folder))
            Assert.Equal({"Already monitoring"}, add(folder).Skip(1))
            Assert.Equal({"Already monitoring"}, add(Directory.CreateDirectory(Path.Combine(folder, "lower")).FullName).Skip(1))
            Assert.Single(add(Directory.CreateDirectory(folder & "bar").FullName))
            Assert.Equal({"C:\", folder, folder & "bar"}, form.directoryList.Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Sub DoubleClickRemovesADirectoryOnlyWhenConfirmed()
        SaveSettings("", False, "/tmp", "/srv")
        Using form As New Settings
            form.Show()
            Dim doubleClick As Action = Sub() GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.directoryList, {EventArgs.Empty})
            Assert.Empty(Answer(doubleClick, "No"))
            form.directoryList.SelectedItem = "/tmp"
            Assert.Equal({"Are you sure?"}, Answer(doubleClick, "No"))
            Assert.Equal(2, form.directoryList.Items.Count)
            Answer(doubleClick, "Yes")
            Assert.Equal({"/srv"}, form.directoryList.Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Sub RequestCode()
        SaveSettings("", False)
        Using form As New Settings
            form.Show()
            Dim click As Action = AddressOf form.loginLogoutButton.PerformClick
            form.emailText.Text = ""
            Assert.Equal({"Email required"}, Answer(click, "OK"))
            form.emailText.Text = "not an address"
            Assert.Equal({"Invalid email"}, Answer(click, "OK"))
            form.emailText.Text = "nobody@example.com"
            Assert.Equal({"Email sent"}, Answer(click, "OK"))
            Assert.True(form.codeText.ReadOnly)
            form.emailText.Text = KnownEmail
            Assert.Equal({"Email sent"}, Answer(click, "OK"))
            Assert.False(form.codeText.ReadOnly)
            Assert.Equal("Validate code", form.loginLogoutButton.Text)
            Assert.True(form.Timer1.Enabled)
        End Using
    End Sub

    <Fact>
    Sub ValidateCodeThenLogout()
        SaveSettings("", False)
        Using form As New Settings
            form.Show()
            Dim click As Action = AddressOf form.loginLogoutButton.PerformClick
            form.emailText.Text = KnownEmail
            Answer(click, "OK")
            Printed("Subject:")
            Assert.Equal({"Validation code required"}, Answer(click, "OK"))
            form.codeText.Text = "WRONG1"
            Assert.Equal({"Login failure"}, Answer(click, "OK"))
            Assert.Equal("Unauthorised", form.statusText.Text)
            Answer(click, "OK")
            form.codeText.Text = SentCode()
            Assert.Equal({"Login success"}, Answer(click, "Yes"))
            Assert.Equal("Logged In", form.statusText.Text)
            Assert.True(form.AutoStartCheckBox.Checked)

            click()
            Assert.Equal("Unauthorised", form.statusText.Text)
            Assert.Equal("Get code", form.loginLogoutButton.Text)
            Assert.False(form.AutoStartCheckBox.Checked Or form.AutoStartCheckBox.Enabled)
        End Using
    End Sub

    <Fact>
    Sub CodeFromTheWindowTitleLogsIn()
        SaveSettings("", False)
        Using form As New Settings, mail As New Form
            form.Show()
            form.emailText.Text = KnownEmail
            Answer(AddressOf form.loginLogoutButton.PerformClick, "OK")
            mail.Text = "dorvatra Timer :: Validation :: " & SentCode()
            mail.Show()
            ' Under Xvfb no window manager gives the window the focus.
            Process.Start("xdotool", "windowfocus " & mail.Handle.ToString()).WaitForExit()
            Dim titles = Answer(Sub()
                                    Dim deadline = DateTime.Now.AddSeconds(5)
                                    Do While form.statusText.Text <> "Logged In" And DateTime.Now < deadline
                                        Application.DoEvents()
                                    Loop
                                End Sub, "No")
            Assert.Equal("Logged In", form.statusText.Text)
            Assert.Equal({"Login success"}, titles)
            Assert.False(form.AutoStartCheckBox.Checked)
        End Using
    End Sub

    <Fact>
    Sub SaveWhenLoggedInUpdatesMain()
        Dim watched = NewDirectory()
        SaveSettings(LogIn(), False)
        My.Forms.Main.Show()
        My.Forms.Main.monitoringButton.PerformClick()
        Using form As New Settings
            form.Show()
            form.directoryList.Items.Add(watched)
            form.AutoStartCheckBox.Checked = True
            form.saveButton.PerformClick()
            Assert.False(form.Visible)
        End Using
        My.Settings.Reload()
        Assert.Equal({"C:\", watched}, My.Settings.Directories.Cast(Of String)())
        Assert.True(My.Settings.AutoStartMonitoring)
        File.WriteAllText(Path.Combine(watched, "new.txt"), "x")
        Assert.NotNull(Printed("Activity: Created " & Path.Combine(watched, "new.txt")))
    End Sub

    <Fact>
    Sub SaveWhenNotLoggedInAsksAndDropsTheToken()
        SaveSettings("not-a-token", False)
        Using form As New Settings
            form.Show()
            form.directoryList.Items.Add("/tmp")
            Assert.Equal({"Are you sure?"}, Answer(AddressOf form.saveButton.PerformClick, "Cancel"))
            Assert.True(form.Visible)
            My.Settings.Reload()
            Assert.Empty(My.Settings.Directories)
            Answer(AddressOf form.saveButton.PerformClick, "OK")
            Assert.False(form.Visible)
        End Using
        My.Settings.Reload()
        Assert.Equal("", My.Settings.JWT)
        Assert.Equal({"C:\", "/tmp"}, My.Settings.Directories.Cast(Of String)())
    End Sub

    <Fact>
    Sub CancelSavesNothing()
        SaveSettings("", False, "/tmp")
        Using form As New Settings
            form.Show()
            form.directoryList.Items.Clear()
            form.cancelButton.PerformClick()
            Assert.False(form.Visible)
        End Using
        My.Settings.Reload()
        Assert.Equal({"/tmp"}, My.Settings.Directories.Cast(Of String)())
    End Sub

    <Fact>
    Sub StartWithWindowsWritesAndDeletesTheRunValue()
        SetRunValue("""/elsewhere/ActivityMonitor.exe""")
        Using form As New Settings
            form.Show()
            form.StartWithWindowsCheckBox.Checked = True
            Assert.Equal("""" & Application.ExecutablePath & """", RunValue())
            form.StartWithWindowsCheckBox.Checked = False
            Assert.Null(RunValue())
        End Using
    End Sub
End Class
