Public Class MainTests
    <Fact>
    Sub StartAppliesSavedSettingsAndMonitorsUntilStopped()
        Dim watched = NewDirectory()
        SaveSettings(LogIn(), True, watched)
        Using main As New Main
            main.Show()
            Assert.Equal("Monitoring", main.monitoringText.Text)
            File.WriteAllText(Path.Combine(watched, "new.txt"), "x")
            Assert.NotNull(Printed("Activity: Created " & Path.Combine(watched, "new.txt")))

            main.monitoringButton.PerformClick()
            Assert.Equal("Monitoring stopped", main.monitoringText.Text)
            ' The first write's other reports (Changed may follow Created) are let through first.
            Threading.Thread.Sleep(1000)
            Forget()
            File.WriteAllText(Path.Combine(watched, "stopped.txt"), "x")
            Assert.Null(Printed("", 2))
        End Using
    End Sub

    <Fact>
    Sub WithoutTokenNothingIsSent()
        Dim watched = NewDirectory()
        SaveSettings("", False, watched)
        Using main As New Main
            main.Show()
            Assert.Equal("Monitoring stopped", main.monitoringText.Text)
            main.monitoringButton.PerformClick()
            Forget()
            File.WriteAllText(Path.Combine(watched, "new.txt"), "x")
            Assert.Null(Printed("", 2))
        End Using
    End Sub

    <Fact>
    Sub SettingsButtonOpensSettings()
        Using main As New Main
            main.Show()
            Assert.Equal({"Settings"}, Answer(AddressOf main.settingsButton.PerformClick, ""))
        End Using
    End Sub
End Class
