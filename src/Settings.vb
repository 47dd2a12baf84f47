Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
Imports System.IO
Imports System.Net.Http
Imports Newtonsoft.Json
Imports System.Net.Mail
Imports System.Windows.Forms
Imports Microsoft.Win32

Public Class Settings
    Private ReadOnly api = New dorvatraTimerApi
    Private authenticated As Boolean = False
    Private ReadOnly errorStyle As MsgBoxStyle = vbExclamation
    Private ReadOnly informationStyle As MsgBoxStyle = vbInformation

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Runs before the settings are loaded so the form starts logged out, with the auto-start
        ' box disabled, until a stored JWT proves valid.
        updateAuthenticated()
        ' Add any initialization after the InitializeComponent() call.
        directoryList.Items.Clear()
        If My.Settings.Directories IsNot Nothing Then
            For Each directory As String In My.Settings.Directories
                directoryList.Items.Add(directory)
            Next directory
        End If

        ' Setting the email fires emailText_TextChanged, which clears the code and makes it
        ' read-only. This must come before the JWT check so that state does not overwrite the
        ' logged-in display.
        emailText.Text = My.Settings.Email

        ' With no saved directories, the whole C: drive is watched by default.
        If directoryList.Items.Count = 0 Then
            directoryList.Items.Add("C:\")
        End If

        ' Validate (and if necessary set) authenticated
        If My.Settings.JWT <> "" Then
            api.Jwt(My.Settings.JWT)
            If api.ValidateJWT() Then
                authenticated = True
                codeText.Text = "authenticated"
                updateAuthenticated()
            End If
        End If

        ' Checking the box fires StartWithWindowsCheckBox_CheckedChanged, which rewrites the same
        ' Run value. An unchecked result does not change the default and writes nothing.
        startWithWindows()

        ' Finally configure autostart depending on if authenticated (and if it should)
        If (My.Settings.AutoStartMonitoring) AndAlso authenticated Then
            AutoStartCheckBox.Checked = True
        Else
            AutoStartCheckBox.Checked = False
        End If
    End Sub

    Private Sub autoStart()
        ' If authenticated and credentials set check auto-start Else uncheck and disable such check
        If authenticated Then
            AutoStartCheckBox.Enabled = True
        Else
            ' Unchecking here means a logout also clears auto-start, not just disables it.
            AutoStartCheckBox.Checked = False
            AutoStartCheckBox.Enabled = False
        End If
    End Sub

    Private Sub startWithWindows()
        If shouldStartWithWindows() Then
            StartWithWindowsCheckBox.Checked = True
        Else
            StartWithWindowsCheckBox.Checked = False
        End If
    End Sub

    Private Sub addDirectoryButton_Click(sender As Object, e As EventArgs) Handles addDirectoryButton.Click
        Dim folderPath As String
        If FolderBrowserDialog.ShowDialog() = DialogResult.OK Then
            folderPath = FolderBrowserDialog.SelectedPath
            ' Only an exact string match counts as a duplicate.
            If directoryList.Items.Contains(folderPath) Then
                MsgBox("Already monitoring directory: " & Environment.NewLine & folderPath, informationStyle, "Already monitoring")
            Else
                For Each directory As String In directoryList.Items
                    ' The trailing separator stops sibling prefixes matching. For example,
                    ' "C:\Foo\" is not a prefix of "C:\Foobar", but "C:\" is a prefix of
                    ' "C:\Users".
                    If folderPath.StartsWith(directory.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar) Then
                        MsgBox("Already monitoring higher-level directory: " & Environment.NewLine & directory, informationStyle, "Already monitoring")
                        Exit Sub
                    End If
                Next directory
                ' If we reach here, then this is a brand new folder to monitor
                directoryList.Items.Add(folderPath)
            End If
        End If
    End Sub

    Private Sub directoryList_DoubleClick(sender As Object, e As EventArgs) Handles directoryList.DoubleClick
        ' With nothing selected this is Nothing, which VB compares equal to "", so the
        ' double-click is ignored.
        Dim directory As String = sender.SelectedItem
        If directory <> "" Then
            confirmDirectoryRemoval(directory)
        End If
    End Sub

    Private Sub confirmDirectoryRemoval(directory As String)
        Dim userResponse = MsgBox("Are you sure you wish to stop monitoring: " & Environment.NewLine & directory, vbYesNo + vbQuestion, "Are you sure?")
        If userResponse = MsgBoxResult.Yes Then
            directoryList.Items.Remove(directory)
        End If
    End Sub

    Private Sub loginLogoutButton_Click(sender As Object, e As EventArgs) Handles loginLogoutButton.Click
        Dim validEmail As MailAddress
        If authenticated Then
            ' Logout
            authenticated = False
            updateAuthenticated()
        ElseIf emailText.Text = "" Then
            MsgBox("Email MUST be provided.", errorStyle, "Email required")
        Else
            ' Verify email is a valid email address. In part from https://docs.microsoft.com/en-us/dotnet/framework/winforms/how-to-verify-that-strings-are-in-valid-email-format
            Try
                validEmail = New MailAddress(emailText.Text)
            Catch ex As Exception
                MsgBox("Invalid email address provided.", errorStyle, "Invalid email")
                Exit Sub
            End Try

            ' codeText.ReadOnly is the step flag. Editable means a code has been requested and the
            ' click should validate it. Read-only means the click should request one.
            If Not codeText.ReadOnly Then
                ' The title poll is stopped first so it cannot click again while this validation
                ' runs.
                Timer1.Enabled = False
                ' We've requested a validation code and it has been provided
                If codeText.Text = "" Then
                    MsgBox("Validation code MUST be provided.", errorStyle, "Validation code required")
                Else
                    authenticated = api.ValidateCode(emailText.Text, codeText.Text)
                    updateAuthenticated()
                    If authenticated Then
                        Dim result = MsgBox("Logged in successfully, automatically start monitoring?", vbYesNo + vbInformation, "Login success")
                        If result = MsgBoxResult.Yes Then
                            AutoStartCheckBox.Checked = True
                        Else
                            AutoStartCheckBox.Checked = False
                        End If
                    Else
                        ' Unable to validate the code
                        MsgBox("Error logging in, please check validation code and try again.", errorStyle, "Login failure")
                    End If
                End If
            Else
                ' We need to request a validation code
                If api.RequestCode(emailText.Text) Then
                    ' Request successfully sent
                    MsgBox("Email successfully sent, please check your inbox for the validation code.", vbInformation, "Email sent")
                    codeText.ReadOnly = False
                    codeText.Select()
                    loginLogoutButton.Text = "Validate code"
                    ' Timer1 has no Interval set, so it polls at the Windows Forms default of 100
                    ' ms until a code appears, validation starts or the email changes.
                    Timer1.Enabled = True
                Else
                    ' Email is not registered on dorvatra Time
                    MsgBox("Unable to sent email, please check email address and try again.", vbExclamation, "Email sent")
                    ' Returning to read-only keeps the next click on the request-code step.
                    codeText.ReadOnly = True
                    codeText.Text = ""
                    Exit Sub
                End If
            End If

        End If
    End Sub

    Private Sub updateAuthenticated()
        If authenticated Then
            emailText.Enabled = False
            codeText.Enabled = False
            statusText.Text = "Logged In"
            loginLogoutButton.Text = "Logout"
        Else
            emailText.Enabled = True
            codeText.Enabled = True
            ' Logging out also resets the code step, so the button asks for a new code.
            codeText.ReadOnly = True
            codeText.Text = ""
            statusText.Text = "Unauthorised"
            loginLogoutButton.Text = "Get code"
        End If
        ' Update autoStart enabled status
        autoStart()
    End Sub

    Private Sub saveButton_Click(sender As Object, e As EventArgs) Handles saveButton.Click
        ' If not authenticated, get confirmation from user that they want to proceed without credentials
        If authenticated OrElse MsgBox("Credentials have not been authenticated, the application will NOT send information to dorvatraTimer.", vbInformation + vbOKCancel, "Are you sure?") <> MsgBoxResult.Cancel Then
            ' Save email and jwt if authenticated
            If authenticated Then
                My.Settings.Email = emailText.Text
                My.Settings.JWT = api.jwt
            Else
                ' The email is kept but the token is dropped, so the next launch starts logged
                ' out.
                My.Settings.JWT = Nothing
            End If
            ' Ensure settings.directories isn't nothing
            If My.Settings.Directories Is Nothing Then
                My.Settings.Directories = New Specialized.StringCollection
            End If
            ' Save directories list
            My.Settings.Directories.Clear()
            For Each Item In directoryList.Items
                My.Settings.Directories.Add(Item.ToString())
            Next
            ' Save autoStart state
            My.Settings.AutoStartMonitoring = AutoStartCheckBox.Checked

            ' Save and reload
            My.Settings.Save()
            Main.UpdateSettings(False)
            ' Close settings form
            Me.Close()
        End If
    End Sub

    Private Sub cancelButton_Click(sender As Object, e As EventArgs) Handles cancelButton.Click
        Me.Close()
    End Sub

    Private Sub StartWithWindowsCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles StartWithWindowsCheckBox.CheckedChanged
        Dim keyName = Application.ProductName
        Dim appPath = Application.ExecutablePath
        If StartWithWindowsCheckBox.Checked Then
            Dim regKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
            ' The path is quoted so spaces in it survive. shouldStartWithWindows compares against
            ' this exact quoted form.
            regKey.SetValue(keyName, """" & appPath & """")
            regKey.Close()
        Else
            Dim regKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True)
            ' False means no error when the value is already absent.
            regKey.DeleteValue(keyName, False)
            regKey.Close()
        End If
    End Sub

    Private Function shouldStartWithWindows() As Boolean
        Dim keyName = Application.ProductName
        Dim appPath = Application.ExecutablePath
        Dim regKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", False)
        Dim value = regKey.GetValue(keyName)
        regKey.Close()
        ' A missing value is Nothing, which compares equal to "" and gives False. A value pointing
        ' at another executable path also gives False.
        If value = """" & appPath & """" Then
            Return (True)
        Else
            Return (False)
        End If
    End Function

    Private Sub registerAccount_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles registerAccount.LinkClicked
        NavigateWebURL("https://eppiqtimer.example/pricing")
    End Sub

    Private Sub NavigateWebURL(URL As String, Optional browser As String = "default")
        Dim newProcess As New Process
        newProcess.StartInfo.FileName = URL
        ' .NET 5 defaults UseShellExecute to False. It must be True for a URL to open in the
        ' default browser.
        newProcess.StartInfo.UseShellExecute = True
        ' If the named browser fails to start, the default browser is used instead.
        If browser <> "default" Then
            Try
                Process.Start(browser, URL)
                Exit Sub
            Catch ex As System.Exception
                ' We selected a browser which couldn't be opened
            End Try
        End If
        'Just use the system default www browser
        newProcess.Start()
    End Sub

    Private Sub emailText_TextChanged(sender As Object, e As EventArgs) Handles emailText.TextChanged
        ' The email has changed so reset ability to get/enter code
        Timer1.Enabled = False
        codeText.ReadOnly = True
        codeText.Text = ""
        loginLogoutButton.Text = "Get code"
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Check active window titlebar for new dorvatraTimer validation code
        Dim handle As IntPtr = WindowMonitor.GetForegroundWindowHandle()
        Dim title As New Text.StringBuilder(256)
        WindowMonitor.GetActiveWindowText(handle, title, title.Capacity)
        ' Six word characters after this title prefix are taken as the code. On a match the button
        ' click takes the validate branch, because codeText is editable by then.
        Dim ValidationCodeRegex As New Regex("dorvatra Timer :: Validation :: (\w{6})")
        Dim result As Match = ValidationCodeRegex.Match(title.ToString)
        If result.Success Then
            Timer1.Enabled = False
            codeText.Text = result.Groups(1).Value
            loginLogoutButton.PerformClick()
        End If
    End Sub
End Class
