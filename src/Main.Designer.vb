<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        monitoringText = New Label()
        monitoringButton = New Button()
        settingsButton = New Button()
        SuspendLayout()
        ' 
        ' monitoringText
        ' 
        monitoringText.AutoSize = True
        monitoringText.Location = New Point(12, 16)
        monitoringText.Name = "monitoringText"
        monitoringText.Size = New Size(90, 15)
        monitoringText.TabIndex = 0
        monitoringText.Text = "Monitoring stopped"
        ' 
        ' monitoringButton
        ' 
        monitoringButton.Location = New Point(12, 44)
        monitoringButton.Name = "monitoringButton"
        monitoringButton.Size = New Size(120, 30)
        monitoringButton.TabIndex = 1
        monitoringButton.Text = "Start monitoring"
        monitoringButton.UseVisualStyleBackColor = True
        ' 
        ' settingsButton
        ' 
        settingsButton.Location = New Point(142, 44)
        settingsButton.Name = "settingsButton"
        settingsButton.Size = New Size(120, 30)
        settingsButton.TabIndex = 2
        settingsButton.Text = "Settings"
        settingsButton.UseVisualStyleBackColor = True
        ' 
        ' Main
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(274, 88)
        Controls.Add(settingsButton)
        Controls.Add(monitoringButton)
        Controls.Add(monitoringText)
        Name = "Main"
        Text = "Activity Monitor"
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents monitoringText As Label
    Friend WithEvents monitoringButton As Button
    Friend WithEvents settingsButton As Button
End Class
