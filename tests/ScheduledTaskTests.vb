''' <summary>
''' Schedules the update through the settings window, then checks the saved task file and the
''' window's status once it is reopened. The first pass asks for a download at 06:30 every two days
''' under an account with a password. The task file must hold the built program, /update and the
''' account, but not the password. The expected next run is today at 06:30, or two days later once
''' that time has passed, as a daily trigger begun today counts forward.
''' </summary>
Public Class ScheduledTaskTests

    <Fact>
    Public Sub SaveSchedulesTheUpdateAndTheWindowShowsItsNextRun()
        WriteSettings(WriteListing("Alpha"), 0, False, "")
        OpenWindow(Sub(oForm)
                       oForm.dtpDownloadTime.Value = Today.AddHours(6).AddMinutes(30)
                       oForm.numDataFrequency.Value = 2
                       oForm.txtUserName.Text = "viewer"
                       oForm.txtPassword.Text = "secret"
                       oForm.btnOK.PerformClick()
                   End Sub)

        Dim szTask As String = File.ReadAllText(TaskFile)
        Assert.Contains("ApplicationName=" & BuildFolder & "\XMLTVAutomate.exe", szTask)
        Assert.Contains("Parameters=/update", szTask)
        Assert.Contains("WorkingDirectory=" & BuildFolder, szTask)
        Assert.Contains("AccountName=viewer", szTask)
        Assert.Contains("DailyTrigger=at 06:30 every 2 days", szTask)
        Assert.DoesNotContain("secret", szTask)

        Dim dtNext As Date = Today.AddHours(6).AddMinutes(30)
        If dtNext < Now Then dtNext = dtNext.AddDays(2)
        Dim szStatus As String = ""
        OpenWindow(Sub(oForm)
                       szStatus = oForm.lblTaskStatus.Text
                       oForm.btnCancel.PerformClick()
                   End Sub)
        Assert.Contains("Last run status: Ready", szStatus)
        Assert.Contains("Next scheduled: " & dtNext.ToString, szStatus)
    End Sub

End Class
