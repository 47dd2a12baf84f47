Imports System.IO

Public Class Main
    Private ReadOnly api = New dorvatraTimerApi
    Private ReadOnly watchers As New List(Of FileSystemWatcher)
    Private monitoring As Boolean = False

    Private Sub Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        UpdateSettings(True)
    End Sub

    ' Reloads the saved settings and watches the saved directories; at startup, monitoring starts
    ' by itself when that was saved.
    Public Sub UpdateSettings(startup As Boolean)
        My.Settings.Reload()
        api.Jwt(My.Settings.JWT)
        For Each watcher In watchers
            watcher.Dispose()
        Next watcher
        watchers.Clear()
        If My.Settings.Directories IsNot Nothing Then
            For Each directory As String In My.Settings.Directories
                ' A saved directory this machine lacks, such as the default C:\ under Mono, is skipped.
                If IO.Directory.Exists(directory) Then
                    Dim watcher As New FileSystemWatcher(directory) With {.IncludeSubdirectories = True}
                    AddHandler watcher.Created, AddressOf fileActivity
                    AddHandler watcher.Changed, AddressOf fileActivity
                    AddHandler watcher.Deleted, AddressOf fileActivity
                    AddHandler watcher.Renamed, AddressOf fileActivity
                    watchers.Add(watcher)
                End If
            Next directory
        End If
        If startup AndAlso My.Settings.AutoStartMonitoring Then
            monitoring = True
        End If
        updateMonitoring()
    End Sub

    Private Sub updateMonitoring()
        For Each watcher In watchers
            watcher.EnableRaisingEvents = monitoring
        Next watcher
        If monitoring Then
            monitoringText.Text = "Monitoring"
            monitoringButton.Text = "Stop monitoring"
        Else
            monitoringText.Text = "Monitoring stopped"
            monitoringButton.Text = "Start monitoring"
        End If
    End Sub

    ' Without a saved token nothing is sent.
    Private Sub fileActivity(sender As Object, e As FileSystemEventArgs)
        If My.Settings.JWT <> "" Then
            api.ReportActivity(e.FullPath, e.ChangeType.ToString())
        End If
    End Sub

    Private Sub monitoringButton_Click(sender As Object, e As EventArgs) Handles monitoringButton.Click
        monitoring = Not monitoring
        updateMonitoring()
    End Sub

    Private Sub settingsButton_Click(sender As Object, e As EventArgs) Handles settingsButton.Click
        Using settingsForm As New Settings
            settingsForm.ShowDialog(Me)
        End Using
    End Sub
End Class
