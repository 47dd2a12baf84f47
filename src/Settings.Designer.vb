<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Settings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Settings))
        CredentialsBox = New GroupBox()
        dividingLine = New Label()
        registerAccount = New LinkLabel()
        statusText = New Label()
        statusLabel = New Label()
        loginLogoutButton = New Button()
        codeLabel = New Label()
        emailLabel = New Label()
        codeText = New TextBox()
        emailText = New TextBox()
        DirectoriesBox = New GroupBox()
        Label1 = New Label()
        addDirectoryButton = New Button()
        directoryList = New ListBox()
        FolderBrowserDialog = New FolderBrowserDialog()
        saveButton = New Button()
        cancelButton = New Button()
        StartupGroupBox = New GroupBox()
        AutoStartLabel = New Label()
        AutoStartCheckBox = New CheckBox()
        StartWithWindowsLabel = New Label()
        StartWithWindowsCheckBox = New CheckBox()
        Timer1 = New Timer(components)
        CredentialsBox.SuspendLayout()
        DirectoriesBox.SuspendLayout()
        StartupGroupBox.SuspendLayout()
        SuspendLayout()
        ' 
        ' CredentialsBox
        ' 
        CredentialsBox.Controls.Add(dividingLine)
        CredentialsBox.Controls.Add(registerAccount)
        CredentialsBox.Controls.Add(statusText)
        CredentialsBox.Controls.Add(statusLabel)
        CredentialsBox.Controls.Add(loginLogoutButton)
        CredentialsBox.Controls.Add(codeLabel)
        CredentialsBox.Controls.Add(emailLabel)
        CredentialsBox.Controls.Add(codeText)
        CredentialsBox.Controls.Add(emailText)
        CredentialsBox.Location = New Point(12, 12)
        CredentialsBox.Name = "CredentialsBox"
        CredentialsBox.Size = New Size(261, 197)
        CredentialsBox.TabIndex = 0
        CredentialsBox.TabStop = False
        CredentialsBox.Text = "Credentials"
        ' 
        ' dividingLine
        ' 
        dividingLine.BorderStyle = BorderStyle.Fixed3D
        dividingLine.Location = New Point(12, 151)
        dividingLine.Name = "dividingLine"
        dividingLine.Size = New Size(234, 1)
        dividingLine.TabIndex = 9
        ' 
        ' registerAccount
        ' 
        registerAccount.AutoSize = True
        registerAccount.LinkColor = Color.Gray
        registerAccount.Location = New Point(96, 166)
        registerAccount.Name = "registerAccount"
        registerAccount.Size = New Size(150, 15)
        registerAccount.TabIndex = 8
        registerAccount.TabStop = True
        registerAccount.Text = "Need an account?  Register"
        registerAccount.VisitedLinkColor = Color.Gray
        ' 
        ' statusText
        ' 
        statusText.AutoSize = True
        statusText.Location = New Point(84, 28)
        statusText.Name = "statusText"
        statusText.Size = New Size(70, 15)
        statusText.TabIndex = 6
        statusText.Text = "Initialising..."
        ' 
        ' statusLabel
        ' 
        statusLabel.AutoSize = True
        statusLabel.Location = New Point(12, 28)
        statusLabel.Name = "statusLabel"
        statusLabel.Size = New Size(42, 15)
        statusLabel.TabIndex = 5
        statusLabel.Text = "Status:"
        ' 
        ' loginLogoutButton
        ' 
        loginLogoutButton.Location = New Point(84, 113)
        loginLogoutButton.Name = "loginLogoutButton"
        loginLogoutButton.Size = New Size(162, 23)
        loginLogoutButton.TabIndex = 4
        loginLogoutButton.Text = "Get code"
        loginLogoutButton.UseVisualStyleBackColor = True
        ' 
        ' codeLabel
        ' 
        codeLabel.AutoSize = True
        codeLabel.Location = New Point(12, 83)
        codeLabel.Name = "codeLabel"
        codeLabel.Size = New Size(38, 15)
        codeLabel.TabIndex = 3
        codeLabel.Text = "Code:"
        ' 
        ' emailLabel
        ' 
        emailLabel.AutoSize = True
        emailLabel.Location = New Point(12, 57)
        emailLabel.Name = "emailLabel"
        emailLabel.Size = New Size(39, 15)
        emailLabel.TabIndex = 2
        emailLabel.Text = "Email:"
        ' 
        ' codeText
        ' 
        codeText.Location = New Point(84, 80)
        codeText.Name = "codeText"
        codeText.ReadOnly = True
        codeText.Size = New Size(162, 23)
        codeText.TabIndex = 1
        codeText.UseSystemPasswordChar = True
        ' 
        ' emailText
        ' 
        emailText.Location = New Point(84, 54)
        emailText.Name = "emailText"
        emailText.Size = New Size(162, 23)
        emailText.TabIndex = 0
        ' 
        ' DirectoriesBox
        ' 
        DirectoriesBox.Controls.Add(Label1)
        DirectoriesBox.Controls.Add(addDirectoryButton)
        DirectoriesBox.Controls.Add(directoryList)
        DirectoriesBox.Location = New Point(289, 12)
        DirectoriesBox.Name = "DirectoriesBox"
        DirectoriesBox.Size = New Size(333, 153)
        DirectoriesBox.TabIndex = 1
        DirectoriesBox.TabStop = False
        DirectoriesBox.Text = "Directories"
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Font = New Font("Segoe UI", 9F, FontStyle.Italic, GraphicsUnit.Point)
        Label1.Location = New Point(16, 28)
        Label1.Name = "Label1"
        Label1.Size = New Size(293, 15)
        Label1.TabIndex = 7
        Label1.Text = "Note: Double-click a directory to remove it from the list."
        ' 
        ' addDirectoryButton
        ' 
        addDirectoryButton.Location = New Point(16, 113)
        addDirectoryButton.Name = "addDirectoryButton"
        addDirectoryButton.Size = New Size(303, 23)
        addDirectoryButton.TabIndex = 2
        addDirectoryButton.Text = "Add Directory"
        addDirectoryButton.UseVisualStyleBackColor = True
        ' 
        ' directoryList
        ' 
        directoryList.FormattingEnabled = True
        directoryList.ItemHeight = 15
        directoryList.Location = New Point(16, 54)
        directoryList.Name = "directoryList"
        directoryList.Size = New Size(303, 49)
        directoryList.TabIndex = 0
        ' 
        ' saveButton
        ' 
        saveButton.Location = New Point(466, 272)
        saveButton.Name = "saveButton"
        saveButton.Size = New Size(75, 23)
        saveButton.TabIndex = 2
        saveButton.Text = "Save"
        saveButton.UseVisualStyleBackColor = True
        ' 
        ' cancelButton
        ' 
        cancelButton.Location = New Point(547, 272)
        cancelButton.Name = "cancelButton"
        cancelButton.Size = New Size(75, 23)
        cancelButton.TabIndex = 3
        cancelButton.Text = "Cancel"
        cancelButton.UseVisualStyleBackColor = True
        ' 
        ' StartupGroupBox
        ' 
        StartupGroupBox.Controls.Add(AutoStartLabel)
        StartupGroupBox.Controls.Add(AutoStartCheckBox)
        StartupGroupBox.Controls.Add(StartWithWindowsLabel)
        StartupGroupBox.Controls.Add(StartWithWindowsCheckBox)
        StartupGroupBox.Location = New Point(13, 221)
        StartupGroupBox.Name = "StartupGroupBox"
        StartupGroupBox.Size = New Size(260, 74)
        StartupGroupBox.TabIndex = 4
        StartupGroupBox.TabStop = False
        StartupGroupBox.Text = "Startup"
        ' 
        ' AutoStartLabel
        ' 
        AutoStartLabel.AutoSize = True
        AutoStartLabel.Location = New Point(42, 44)
        AutoStartLabel.Name = "AutoStartLabel"
        AutoStartLabel.Size = New Size(170, 15)
        AutoStartLabel.TabIndex = 3
        AutoStartLabel.Text = "Automatically start monitoring"
        ' 
        ' AutoStartCheckBox
        ' 
        AutoStartCheckBox.AutoSize = True
        AutoStartCheckBox.Location = New Point(11, 45)
        AutoStartCheckBox.Name = "AutoStartCheckBox"
        AutoStartCheckBox.Size = New Size(15, 14)
        AutoStartCheckBox.TabIndex = 2
        AutoStartCheckBox.UseVisualStyleBackColor = True
        ' 
        ' StartWithWindowsLabel
        ' 
        StartWithWindowsLabel.AutoSize = True
        StartWithWindowsLabel.Location = New Point(42, 24)
        StartWithWindowsLabel.Name = "StartWithWindowsLabel"
        StartWithWindowsLabel.Size = New Size(171, 15)
        StartWithWindowsLabel.TabIndex = 1
        StartWithWindowsLabel.Text = "Start application with Windows"
        ' 
        ' StartWithWindowsCheckBox
        ' 
        StartWithWindowsCheckBox.AutoSize = True
        StartWithWindowsCheckBox.Location = New Point(11, 25)
        StartWithWindowsCheckBox.Name = "StartWithWindowsCheckBox"
        StartWithWindowsCheckBox.Size = New Size(15, 14)
        StartWithWindowsCheckBox.TabIndex = 0
        StartWithWindowsCheckBox.UseVisualStyleBackColor = True
        ' 
        ' Timer1
        ' 
        ' 
        ' Settings
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(637, 308)
        Controls.Add(StartupGroupBox)
        Controls.Add(cancelButton)
        Controls.Add(saveButton)
        Controls.Add(DirectoriesBox)
        Controls.Add(CredentialsBox)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Name = "Settings"
        Text = "Settings"
        CredentialsBox.ResumeLayout(False)
        CredentialsBox.PerformLayout()
        DirectoriesBox.ResumeLayout(False)
        DirectoriesBox.PerformLayout()
        StartupGroupBox.ResumeLayout(False)
        StartupGroupBox.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents CredentialsBox As GroupBox
    Friend WithEvents statusText As Label
    Friend WithEvents statusLabel As Label
    Friend WithEvents loginLogoutButton As Button
    Friend WithEvents codeLabel As Label
    Friend WithEvents emailLabel As Label
    Friend WithEvents codeText As TextBox
    Friend WithEvents emailText As TextBox
    Friend WithEvents DirectoriesBox As GroupBox
    Friend WithEvents addDirectoryButton As Button
    Friend WithEvents directoryList As ListBox
    Friend WithEvents FolderBrowserDialog As FolderBrowserDialog
    Friend WithEvents Label1 As Label
    Friend WithEvents saveButton As Button
    Friend WithEvents cancelButton As Button
    Friend WithEvents StartupGroupBox As GroupBox
    Friend WithEvents AutoStartLabel As Label
    Friend WithEvents AutoStartCheckBox As CheckBox
    Friend WithEvents StartWithWindowsLabel As Label
    Friend WithEvents StartWithWindowsCheckBox As CheckBox
    Friend WithEvents registerAccount As LinkLabel
    Friend WithEvents dividingLine As Label
    Friend WithEvents Timer1 As Timer
End Class
