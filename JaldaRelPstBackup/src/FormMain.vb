Imports System.Collections.Specialized
Imports System.IO
Imports JaldaRel.CustomUI
Imports JaldaRel.Helpers
Imports JaldaRel.PstBackup.Data.Classes
Imports JaldaRel.PstBackup.Data.Enums
Imports JaldaRel.PstBackup.Synchronization
Imports JaldaRel.SettingsProvider.Settings

''' <summary>
''' The main window: the connected .ost files to choose, the schedule, Save, Back up now with
''' its progress and outcome, and Open backups in Outlook. A timer starts the scheduled backups.
''' </summary>
Public Class FormMain
    Inherits Form

    Private ReadOnly _syncCommon As FTSyncCommon
    Private ReadOnly _settings As FTSettingsProvider
    Private ReadOnly _ostManager As ConnectedOstManager
    ''' <summary>
    ''' Starts at construction time, so the first scheduled backup is measured from when the window
    ''' opened; StartBackup resets it on each run, and it is kept only in memory.
    ''' </summary>
    Friend _lastBackup As DateTime = DateTime.Now

    Friend ReadOnly lstOstFiles As New ListViewEx With {.Dock = DockStyle.Fill}
    Friend ReadOnly drpStartConversionDaily As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend ReadOnly drpStartConversionTime As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend ReadOnly prgBackup As New ProgressBar With {.Width = 150}
    Friend ReadOnly lblStatus As New Label With {.AutoSize = True}
    Friend WithEvents btnSave As New Button With {.Text = "Save", .AutoSize = True}
    Friend WithEvents btnBackup As New Button With {.Text = "Back up now", .AutoSize = True}
    Friend WithEvents btnOpenBackups As New Button With {.Text = "Open backups in Outlook", .AutoSize = True}
    ''' <summary>
    ''' Every 30000 ms (30 seconds) the schedule is checked, so a due backup can start up to 30
    ''' seconds after its time.
    ''' </summary>
    Friend WithEvents tmrSchedule As New Timer With {.Interval = 30000}
    ''' <summary>
    ''' WithEvents lets the ProgressChanged and SyncCompleted handlers below attach to the
    ''' synchronizer taken from syncCommon in the constructor.
    ''' </summary>
    Private WithEvents _mainSync As FTMainSync

    Public Sub New(ByVal syncCommon As FTSyncCommon, ByVal settings As FTSettingsProvider, ByVal settingsFolder As String)
        _syncCommon = syncCommon
        _settings = settings
        _mainSync = syncCommon.MainSynchronizer

        Dim chosenFiles As New SourceFilesList
        ' Each saved path becomes an entry of name without extension, file name and full path; for
        ' example "C:\Mail\a.ost" gives "a", "a.ost" and the full path.
        For Each filePath As String In CType(settings(OstToPstSettings.OSTToConvert.ToString).Value, StringCollection)
            chosenFiles.Add(New FilesToConvert(Path.GetFileNameWithoutExtension(filePath), Path.GetFileName(filePath), filePath))
        Next
        _ostManager = New ConnectedOstManager(chosenFiles)

        lstOstFiles.Columns.Add(String.Empty, 150)
        lstOstFiles.Columns.Add(String.Empty, 400)
        lstOstFiles.Columns.Add(String.Empty, 30)
        ' The stores are listed using the destination path and the skip-non-local flag from
        ' settings.
        Dim stores = _ostManager.GetConnectedOstFilesStoreList(CStr(settings(OstToPstSettings.DestinationPath.ToString).Value), CBool(settings(OstToPstSettings.SkipNonLocalPSTs.ToString).Value))
        lstOstFiles.Items.AddRange(_ostManager.GetFoldersList(stores, settingsFolder, My.Resources.AllTexts.Other_FoldersListIn, New Bitmap(16, 16)).ToArray())
        ' Fills the two schedule drop-downs from settings; btnSave_Click later reads them back
        ' through SaveSettings.
        ConnectedOstManager.InitScheduler(drpStartConversionDaily, drpStartConversionTime, settings)

        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True}
        buttons.Controls.AddRange(New Control() {drpStartConversionTime, drpStartConversionDaily, btnSave, btnBackup, btnOpenBackups, prgBackup, lblStatus})
        Controls.Add(lstOstFiles)
        Controls.Add(buttons)
        Text = Data.Consts.OstToPstProductName
        Width = 700
        tmrSchedule.Start()
    End Sub

    ''' <summary>
    ''' A backup is due once intervalHours have passed since lastBackup; when the interval is
    ''' whole days and a daily time ("1300") is set, at that time of the day it falls on. An
    ''' interval of 0 (Manual) is never due.
    ''' </summary>
    Public Shared Function IsScheduleDue(ByVal lastBackup As DateTime, ByVal now As DateTime, ByVal intervalHours As Integer, ByVal dailyTime As String) As Boolean
        ' Zero or negative means Manual, which is never due.
        If intervalHours <= 0 Then Return False
        Dim nextBackup As DateTime = lastBackup.AddHours(intervalHours)
        ' The daily time applies only to whole-day intervals. With a last backup at 09:00, an
        ' interval of 24 and "1300", the next backup is the following day at 13:00. With an
        ' interval of 6, "1300" is ignored and the next backup is 15:00 the same day.
        If intervalHours Mod 24 = 0 AndAlso Not String.IsNullOrEmpty(dailyTime) Then
            ' Only the day is kept from lastBackup plus interval and its time is replaced, so the
            ' result can come earlier: a last backup at 20:00 with an interval of 24 and "0800" is
            ' due 12 hours later.
            nextBackup = nextBackup.Date + SystemTime.ParseMilitaryTime(dailyTime).TimeOfDay
        End If
        Return now >= nextBackup
    End Function

    Private Sub StartBackup(ByVal scheduledSync As Boolean)
        ' While a sync runs, ticks and clicks are dropped and _lastBackup stays unchanged.
        If _syncCommon.IsBusy Then Return
        ' Set at the start rather than at completion, so the next interval counts from when this
        ' run began, whether or not the run succeeds.
        _lastBackup = DateTime.Now
        prgBackup.Value = 0
        lblStatus.Text = FtSyncStatus.SyncStarted.ToString()
        _syncCommon.MainSynchronizer.Synchronize(scheduledSync)
    End Sub

    Friend Sub tmrSchedule_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrSchedule.Tick
        ' Settings are read on each tick, so a saved schedule takes effect without a restart.
        If IsScheduleDue(_lastBackup, DateTime.Now, CInt(_settings(OstToPstSettings.SyncInterval.ToString).Value), CStr(_settings(OstToPstSettings.SyncStartTime.ToString).Value)) Then
            StartBackup(True)
        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        ' A False result from SaveSettings is reported as no file being chosen.
        lblStatus.Text = If(_ostManager.SaveSettings(drpStartConversionDaily, drpStartConversionTime, lstOstFiles, _settings, False, True), "Saved", "No file is chosen")
    End Sub

    Private Sub btnBackup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBackup.Click
        StartBackup(False)
    End Sub

    ''' <summary>
    ''' Connects the .pst files found in the destination folder to Outlook.
    ''' </summary>
    Private Sub btnOpenBackups_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOpenBackups.Click
        Dim destination As String = CStr(_settings(OstToPstSettings.DestinationPath.ToString).Value)
        ' An empty path or a missing folder stops here with a status message instead of scanning.
        If String.IsNullOrEmpty(destination) OrElse Not IO.Directory.Exists(destination) Then
            lblStatus.Text = FtSyncStatus.DestinationNotAvailable.ToString()
            Return
        End If
        Dim searcher As New OutlookFileSearcher(".pst")
        searcher.ScanAllDirectories(destination)
        PstFileAddToOutlookManager.ConnectPst(New ArrayList(searcher.SearchFiles()))
    End Sub

    Private Sub MainSync_ProgressChanged(ByVal percent As Integer) Handles _mainSync.ProgressChanged
        ' Setting Value outside the bar's Minimum to Maximum range, 0 to 100 by default, throws
        ' ArgumentOutOfRangeException.
        prgBackup.Value = percent
    End Sub

    Private Sub MainSync_SyncCompleted(ByVal result As ConvertResult, ByVal syncErrors As JaldaRel.Log.FTSyncErrors) Handles _mainSync.SyncCompleted
        lblStatus.Text = result.SyncStatus.ToString()
        ' File names are appended only when there are some; for example the status text followed
        ' by ": a.pst, b.pst".
        If result.FileNamesList IsNot Nothing AndAlso result.FileNamesList.Count > 0 Then
            lblStatus.Text &= ": " & String.Join(", ", result.FileNamesList.ToArray())
        End If
    End Sub
End Class
