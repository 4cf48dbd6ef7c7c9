Imports System.IO
Imports JaldaRel.Helpers
Imports JaldaRel.Licensing.Wrapper
Imports JaldaRel.Log
Imports JaldaRel.PstBackup.Data.Enums
Imports JaldaRel.SettingsProvider.Settings
Imports Microsoft.Win32

Public Class LicenceAndLogTests
    ''' <summary>
    ''' xUnit builds a new class instance for each test, so each test gets its own settings folder.
    ''' </summary>
    Private ReadOnly _settings As FTSettingsProvider = New TestFolder().NewSettings()
    Private ReadOnly _syncCommon As New FTSyncCommon(BackupTests.TestProduct, _settings)
    Private ReadOnly _key As RegistryKey

    ''' <summary>
    ''' Deleting and recreating the product's key under HKCU clears values such as IndexingThread
    ''' and DebugLog left by earlier tests; ConfigureLocalLog then sets FTLog.LogFolder, which the
    ''' log assertions read.
    ''' </summary>
    Public Sub New()
        Registry.CurrentUser.DeleteSubKeyTree("Software\braveBex\" & BackupTests.TestProduct, False)
        _key = Registry.CurrentUser.CreateSubKey("Software\braveBex\" & BackupTests.TestProduct)
        _syncCommon.ConfigureLocalLog()
    End Sub

    ''' <summary>
    ''' ActivationState gives Disabled both with a CLib4Team object set and with oLib4Team cleared,
    ''' which also leaves the shared field empty for later tests.
    ''' </summary>
    <Fact>
    Public Sub ActivationState_IsDisabled_ThroughTheLicenceServerOrWithoutIt()
        FTSyncCommon.oLib4Team = New CLib4Team
        Assert.Equal(ActivationStatus.Disabled, _syncCommon.ActivationState())
        FTSyncCommon.oLib4Team = Nothing
        Assert.Equal(ActivationStatus.Disabled, _syncCommon.ActivationState())
    End Sub

    ''' <summary>
    ''' Starting from zero, seven calls leave the counter at 5 after Reload, so counting stops at
    ''' five; the calls also write the quoted message into the product's _Server.log.
    ''' </summary>
    <Fact>
    Public Sub SetActivationError_ReportsTheErrorAndCountsUpToTheLimit()
        FTErrorCounter.Default.Activation = 0
        For i As Integer = 1 To 7
            _syncCommon.SetActivationError()
        Next

        FTErrorCounter.Default.Reload()
        Assert.Equal(5, FTErrorCounter.Default.Activation)
        Assert.Contains("""Destination path is set to source path""", File.ReadAllText(Path.Combine(FTLog.LogFolder, BackupTests.TestProduct & "_Server.log")))
    End Sub

    ''' <summary>
    ''' With no stored code the result is an empty string; once a code is stored, passing False
    ''' returns it as stored and the default returns FTEncryption.EncryptActCode of it.
    ''' </summary>
    <Fact>
    Public Sub GetActivationCode_GivesTheStoredCodePlainOrEncrypted_OrNothing()
        Assert.Equal(String.Empty, FTSyncCommon.GetActivationCode())
        _settings(OstToPstSettings.ActivationCode.ToString).Value = "ABC-123"
        Assert.Equal("ABC-123", FTSyncCommon.GetActivationCode(False))
        Assert.Equal(FTEncryption.EncryptActCode("ABC-123"), FTSyncCommon.GetActivationCode())
    End Sub

    ''' <summary>
    ''' The option is on when the value is missing or 1, and a stored 0 turns it off.
    ''' </summary>
    <Fact>
    Public Sub UseIndexingThread_IsOffOnlyForAStoredValueOtherThanOne()
        Assert.True(_syncCommon.UseIndexingThread())
        _key.SetValue("IndexingThread", 1)
        Assert.True(_syncCommon.UseIndexingThread())
        _key.SetValue("IndexingThread", 0)
        Assert.False(_syncCommon.UseIndexingThread())
    End Sub

    ''' <summary>
    ''' LogFolder lies under ApplicationData\braveBex\&lt;product&gt;; after DebugLog is set to 1
    ''' and ConfigureLocalLog runs again, a GUID-tagged PerformanceOutput message must appear in
    ''' Debug.log there.
    ''' </summary>
    <Fact>
    Public Sub ConfigureLocalLog_AddsTheDebugLogWhenAsked_WherePerformanceOutputWrites()
        Assert.StartsWith(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "braveBex", BackupTests.TestProduct), FTLog.LogFolder)
        _key.SetValue("DebugLog", 1)
        _syncCommon.ConfigureLocalLog()
        Dim message As String = "timing " & Guid.NewGuid().ToString()

        FTSyncCommon.PerformanceOutput(message)

        Assert.Contains(message, File.ReadAllText(Path.Combine(FTLog.LogFolder, "Debug.log")))
    End Sub

    ''' <summary>
    ''' From 10, the call with 8, 3, 10, 60 moves the value to 29 and returns True; 8, 2 and 8, 9
    ''' with the same bounds, and a zero first pair, return False and leave 29 unchanged.
    ''' </summary>
    <Fact>
    Public Sub CalculateProgressBarValue_MovesOnlyForwardWithinTheTotal()
        Dim value As Integer = 10
        Assert.True(FTSyncCommon.CalculateProgressBarValue(8, 3, 10, 60, value))
        Assert.Equal(29, value)
        Assert.False(FTSyncCommon.CalculateProgressBarValue(8, 2, 10, 60, value))
        Assert.False(FTSyncCommon.CalculateProgressBarValue(8, 9, 10, 60, value))
        Assert.False(FTSyncCommon.CalculateProgressBarValue(0, 0, 10, 60, value))
        Assert.Equal(29, value)
    End Sub
End Class
