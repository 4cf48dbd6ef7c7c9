Imports JaldaRel.Helpers
Imports JaldaRel.PstBackup.Data.Enums

Public Class ScheduleTests
    ''' <summary>
    ''' Builds fresh settings with the given interval in hours and daily start time, lets
    ''' InitScheduler fill two new combo boxes from them, and returns them as daily times first,
    ''' intervals second.
    ''' </summary>
    Private Shared Function InitScheduler(ByVal interval As Integer, ByVal dailyTime As String) As ComboBox()
        Dim settings = New TestFolder().NewSettings()
        settings(OstToPstSettings.SyncInterval.ToString).Value = interval
        settings(OstToPstSettings.SyncStartTime.ToString).Value = dailyTime
        Dim daily As New ComboBox, intervals As New ComboBox
        ConnectedOstManager.InitScheduler(daily, intervals, settings)
        Return {daily, intervals}
    End Function

    <Fact>
    Public Sub InitScheduler_SelectsAStandardInterval()
        Dim lists = InitScheduler(4, String.Empty)
        Assert.Equal(25, lists(0).Items.Count)
        Assert.Equal(6, lists(1).Items.Count)
        Assert.Equal("every 4 hours", lists(1).SelectedItem)
    End Sub

    <Fact>
    Public Sub InitScheduler_AddsACustomIntervalInHoursOrDays()
        Dim hours = InitScheduler(36, String.Empty)(1)
        Assert.Equal("Custom... every 36 hours", hours.SelectedItem)
        Assert.Equal(36, CInt(hours.Tag))
        Assert.Equal("Custom... every 2 days", InitScheduler(48, String.Empty)(1).SelectedItem)
    End Sub

    <Fact>
    Public Sub InitScheduler_SelectsTheStoredDailyTimeOrAddsACustomOne()
        Dim format As String = SystemTime.GetSystemTimeFormat(SystemTime.TimeFormat.HHmm)
        Assert.Equal(DateTime.Today.AddHours(13).ToString(format), InitScheduler(24, "1300")(0).SelectedItem)
        Dim custom = InitScheduler(24, "1330")(0)
        Assert.Equal(26, custom.Items.Count)
        Assert.Equal("Custom... " & DateTime.Today.AddMinutes(13 * 60 + 30).ToString(format), custom.SelectedItem)
    End Sub

    <Fact>
    Public Sub IsScheduleDue_FollowsTheIntervalAndTheDailyTime()
        Dim last As New DateTime(2026, 12, 1, 14, 0, 0)
        Assert.False(FormMain.IsScheduleDue(last, last.AddDays(30), 0, String.Empty))
        Assert.False(FormMain.IsScheduleDue(last, last.AddMinutes(59), 1, String.Empty))
        Assert.True(FormMain.IsScheduleDue(last, last.AddHours(1), 1, String.Empty))
        Assert.False(FormMain.IsScheduleDue(last, New DateTime(2026, 12, 2, 12, 59, 0), 24, "1300"))
        Assert.True(FormMain.IsScheduleDue(last, New DateTime(2026, 12, 2, 13, 0, 0), 24, "1300"))
    End Sub
End Class

Public Class ScheduledBackupTests
    <Fact>
    Public Sub TheTimer_StartsAScheduledBackupOnceTheIntervalHasPassed()
        Dim folder As New TestFolder
        Dim settings = folder.NewSettings()
        settings(OstToPstSettings.DestinationPath.ToString).Value = IO.Path.Combine(folder.Root, "backup")
        CType(settings(OstToPstSettings.OSTToConvert.ToString).Value, Collections.Specialized.StringCollection).Add(folder.OstPath)
        settings(OstToPstSettings.SyncInterval.ToString).Value = 1
        Dim syncCommon As New FTSyncCommon(BackupTests.TestProduct, settings)

        Using window As New FormMain(syncCommon, settings, folder.SettingsFolder)
            ' The first tick leaves syncCommon idle; moving _lastBackup an hour back makes the
            ' one-hour interval due, so the next tick starts the backup.
            window.tmrSchedule_Tick(Nothing, EventArgs.Empty)
            Assert.False(syncCommon.IsBusy)
            window._lastBackup = DateTime.Now.AddHours(-1)
            window.tmrSchedule_Tick(Nothing, EventArgs.Empty)
            Assert.True(syncCommon.IsBusy)
            ' Window messages are pumped with DoEvents until the backup ends or 60 seconds pass,
            ' all before the form is disposed.
            Dim waited = Stopwatch.StartNew()
            While syncCommon.IsBusy AndAlso waited.Elapsed.TotalSeconds < 60
                Application.DoEvents()
            End While
        End Using

        ' Success means a true scheduled result, a SyncComplete status, and Mailbox.pst in the
        ' destination, named after the OST with a .pst extension.
        Assert.True(syncCommon.SyncScheduledResult)
        Assert.Equal(FtSyncStatus.SyncComplete, syncCommon.SyncStatus)
        Assert.True(IO.File.Exists(IO.Path.Combine(folder.Root, "backup", "Mailbox.pst")))
    End Sub
End Class
