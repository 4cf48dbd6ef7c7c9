Imports System.Collections.Specialized
Imports System.IO
Imports System.Xml.Linq
Imports JaldaRel.PstBackup.Data.Enums
Imports JaldaRel.SettingsProvider.Settings
Imports Microsoft.Win32

Public Class BackupTests
    Friend Const TestProduct As String = "Ost2Test"
    Private ReadOnly _folder As New TestFolder
    Private ReadOnly _settings As FTSettingsProvider = _folder.NewSettings()
    Private _destination As String

    Public Sub New()
        ' Removes registry values left under the test product's key, such as IndexingThread set by
        ' an earlier test; the False argument lets a missing key pass without an error.
        Registry.CurrentUser.DeleteSubKeyTree("Software\braveBex\" & TestProduct, False)
        SetDestination("backup")
        Directory.CreateDirectory(_destination)
        ' The sample OST becomes the only file chosen for backup; a test may add more.
        CType(_settings(OstToPstSettings.OSTToConvert.ToString).Value, StringCollection).Add(_folder.OstPath)
    End Sub

    Private Sub SetDestination(ByVal name As String)
        _destination = Path.Combine(_folder.Root, name)
        _settings(OstToPstSettings.DestinationPath.ToString).Value = _destination
    End Sub

    ''' <summary>
    ''' Back up now, as the main window starts it, and wait for the outcome.
    ''' </summary>
    Private Function RunBackup() As FtSyncStatus
        Dim syncCommon As New FTSyncCommon(TestProduct, _settings)
        ' Synchronize(False) starts the run. The loop then polls IsBusy every 50 ms for at most 60
        ' seconds, and the assertion fails a run that timed out without a result.
        syncCommon.MainSynchronizer.Synchronize(False)
        Dim waited = Stopwatch.StartNew()
        While syncCommon.IsBusy AndAlso waited.Elapsed.TotalSeconds < 60
            Threading.Thread.Sleep(50)
        End While
        Assert.True(syncCommon.SyncResultRecieved)
        Return syncCommon.SyncStatus
    End Function

    Private Function ReadStore(ByVal storePath As String, ByVal kind As String) As String()
        ' The test stores are XML. Each element of the kind becomes "parent folder name/subject",
        ' or "parent/name" where it has no subject, sorted: an item Welcome in Inbox gives
        ' "Inbox/Welcome".
        Return XDocument.Load(storePath).Root.Descendants(kind).Select(Function(e) e.Parent.Attribute("name").Value & "/" & If(e.Attribute("subject"), e.Attribute("name")).Value).OrderBy(Function(s) s).ToArray()
    End Function

    Private Function BackupItems() As String()
        Return ReadStore(Path.Combine(_destination, "Mailbox.pst"), "item")
    End Function

    Private Sub ChangeStore(ByVal storePath As String, ByVal change As Action(Of XDocument))
        Dim store = XDocument.Load(storePath)
        change(store)
        store.Save(storePath)
        ' The write time is put a minute ahead so the changed file's write time differs from the
        ' one seen at the last run.
        File.SetLastWriteTimeUtc(storePath, DateTime.UtcNow.AddMinutes(1))
    End Sub

    Private Shared Function Item(ByVal store As XDocument, ByVal subject As String) As XElement
        ' First throws when no item has the subject, failing the test.
        Return store.Descendants("item").First(Function(e) e.Attribute("subject").Value = subject)
    End Function

    <Fact>
    Public Sub Backup_CopiesTheOst_ThenCarriesExactlyTheChangedNewAndDeletedItems()
        Assert.Equal(FtSyncStatus.SyncComplete, RunBackup())
        Assert.Equal(ReadStore(_folder.OstPath, "folder"), ReadStore(Path.Combine(_destination, "Mailbox.pst"), "folder"))
        ' The first run copies the whole tree: the folders match the source, and all four items
        ' are there.
        Assert.Equal({"Calendar/Review", "Inbox/Meeting notes", "Inbox/Welcome", "Projects/Plan"}, BackupItems())

        ChangeStore(_folder.OstPath, Sub(store)
                                         Item(store, "Welcome").SetAttributeValue("subject", "Welcome again")
                                         ' Looked up by its new subject, set on the line above.
                                         Item(store, "Welcome again").SetAttributeValue("modified", "2026-12-10T09:00:00Z")
                                         Item(store, "Meeting notes").Remove()
                                         Item(store, "Review").Parent.Add(New XElement("item", New XAttribute("id", "new1"), New XAttribute("subject", "Party"), New XAttribute("class", "IPM.Appointment"), New XAttribute("modified", "2026-12-11T18:00:00Z")))
                                     End Sub)
        Assert.Equal(FtSyncStatus.SyncComplete, RunBackup())
        ' Welcome is replaced by its modified copy, Meeting notes is deleted from the backup and
        ' Party is added to Calendar.
        Assert.Equal({"Calendar/Party", "Calendar/Review", "Inbox/Welcome again", "Projects/Plan"}, BackupItems())
    End Sub

    <Fact>
    Public Sub Backup_SkipsAnUnchangedOst()
        RunBackup()
        ' Only the backup loses Plan; the source is left as it was.
        ChangeStore(Path.Combine(_destination, "Mailbox.pst"), Sub(store) Item(store, "Plan").Remove())

        Assert.Equal(FtSyncStatus.SyncComplete, RunBackup())
        ' Plan stays missing, so the second run made no change from the unchanged source.
        Assert.Equal({"Calendar/Review", "Inbox/Meeting notes", "Inbox/Welcome"}, BackupItems())
    End Sub

    <Fact>
    Public Sub Backup_ReportsAChosenFileThatIsMissing_AfterBackingUpTheOthers()
        RunBackup()
        ChangeStore(_folder.OstPath, Sub(store)
                                         Item(store, "Plan").SetAttributeValue("modified", "2026-12-10T09:00:00Z")
                                         Item(store, "Plan").SetAttributeValue("subject", "Plan B")
                                     End Sub)
        ' Gone.ost is never created.
        CType(_settings(OstToPstSettings.OSTToConvert.ToString).Value, StringCollection).Add(Path.Combine(_folder.Root, "Gone.ost"))

        Assert.Equal(FtSyncStatus.SourceNotAvailable, RunBackup())
        ' Plan B arrives, so the file that exists is backed up although the run reports the
        ' missing one.
        Assert.Equal({"Calendar/Review", "Inbox/Meeting notes", "Inbox/Welcome", "Projects/Plan B"}, BackupItems())
    End Sub

    <Fact>
    Public Sub Backup_ThatFails_IsReportedAndNotSkippedNextTime()
        ' Gives the item a modified value that is not a time.
        ChangeStore(_folder.OstPath, Sub(store) Item(store, "Welcome").SetAttributeValue("modified", "unknown"))

        Assert.Equal(FtSyncStatus.SyncFailed, RunBackup())
        ' The failed run is not taken as done: the unchanged source is tried again and fails
        ' again.
        Assert.Equal(FtSyncStatus.SyncFailed, RunBackup())
    End Sub

    <Fact>
    Public Sub Backup_MakesAMissingDestination_OrReportsItWhenItMayNot()
        SetDestination("made")
        Assert.Equal(FtSyncStatus.SyncComplete, RunBackup())
        Assert.True(File.Exists(Path.Combine(_destination, "Mailbox.pst")))

        SetDestination("not made")
        ' With CreateDestinationPath False, the missing folder is reported and not made.
        _settings(OstToPstSettings.CreateDestinationPath.ToString).Value = False
        Assert.Equal(FtSyncStatus.DestinationNotAvailable, RunBackup())
        Assert.False(Directory.Exists(_destination))
    End Sub

    <Fact>
    Public Sub Backup_WithoutTheIndexingThread_GivesTheSamePst()
        RunBackup()
        Dim withIndexingThread = BackupItems()
        ' IndexingThread is set to 0 under the product key. The new destination makes the second
        ' run start from an empty folder, and its items must equal the first run's.
        Registry.CurrentUser.CreateSubKey("Software\braveBex\" & TestProduct).SetValue("IndexingThread", 0)
        SetDestination("second")
        Directory.CreateDirectory(_destination)

        Assert.Equal(FtSyncStatus.SyncComplete, RunBackup())
        Assert.Equal(withIndexingThread, BackupItems())
    End Sub
End Class
