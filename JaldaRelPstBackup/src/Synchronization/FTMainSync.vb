' Runs one backup pass of mail stores into the destination folder on a BackgroundWorker, reporting
' progress and a final ConvertResult through events. Synchronize starts the worker. DoWork then
' runs PrepareSynchronization to check the destination, set up logs and build the store agent, and
' LoadStores to open the stores. Next, FTOutlookSynchronization and FTApplySyncChanges work on the
' stores that changed. These steps share _syncStatus, syncBeRdoStores, _syncErrors and the item
' collections on _outlookFoldersSync, so they must run in that order; CloseOutlook runs last in a
' Finally block to release the stores and record a hash per store.
Imports JaldaRel.Database
Imports JaldaRel.Helpers
Imports JaldaRel.Log
Imports JaldaRel.PstBackup.Data
Imports JaldaRel.PstBackup.Data.Enums
Imports JaldaRel.SettingsProvider.Settings
Imports JaldaRel.Utils
Imports System.IO
Imports JaldaRel.FileSystem
Imports JaldaRel.PstBackup.Data.CustomExceptions
Imports JaldaRel.StoreProvider

Namespace Synchronization
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Class FTMainSync
        Implements IDisposable

#Region "Variables"

        Private ReadOnly _syncCommon As FTSyncCommon
        Private ReadOnly _outlookFoldersSync As FTOutlookFoldersSync
        Private ReadOnly _productShortname As String
        Private _settings As FTSettingsProvider
        ''' <summary>
        ''' Holds 0 until Synchronize sets SyncStarted; each later step reads it to decide whether
        ''' to go on, and CloseOutlook reads it to decide whether to store hashes.
        ''' </summary>
        Private _syncStatus As FtSyncStatus = 0
        ''' <summary>
        ''' Replaced with a new instance on every run in PrepareSynchronization; that one instance
        ''' goes to the store agent and ApplyChanges, and is then raised with SyncCompleted.
        ''' </summary>
        Private _syncErrors As New FTSyncErrors
        Private _savePassword As Boolean '-- password storing flag. Show password dialog only if True
        Private _storeHelper As FTStoreAgent
        ''' <summary>
        ''' Shared, so the value set by the last Synchronize call is seen by every instance.
        ''' </summary>
        Friend Shared _scheduledSync As Boolean
        Private _syncInfoId As Int64
        Private _syncStart As DateTime
        Private _syncFinish As DateTime

        ''' <summary>
        ''' Represent status if password protected files should be skipped from synchronization
        ''' </summary>
        ''' <remarks>If <see cref="SkipPassworded">SkipPassworded</see> is True then password protected files will be skipped from synchrinization</remarks>
        Private _skipPassworded As Boolean
        ''' <summary>
        ''' Backs AllFiltersOff; PrepareSynchronization copies it from the settings on each run
        ''' before passing it to the store agent.
        ''' </summary>
        Private _allFiltersOff As Boolean

        ''' <summary>
        ''' WithEvents lets the Handles clause on Sync_Progress attach as soon as a new instance is
        ''' assigned in DoWork.
        ''' </summary>
        Private WithEvents AppChange As FTApplySyncChanges = Nothing
        Private WithEvents OutlookSync As FTOutlookSynchronization = Nothing
        ''' <summary>
        ''' Assigning a new worker in Synchronize hooks the three Handles methods below to it.
        ''' </summary>
        Private WithEvents _worker As System.ComponentModel.BackgroundWorker

        Public Event ProgressChanged(ByVal percent As Integer)
        Public Event SyncCompleted(ByVal result As Classes.ConvertResult, ByVal syncErrors As FTSyncErrors)

#End Region

        Public Sub New(ByVal productShortname As String, ByVal syncCommon As FTSyncCommon, ByVal settings As SettingsProvider.Settings.FTSettingsProvider)
            _productShortname = productShortname
            _settings = settings
            _syncCommon = syncCommon
            _outlookFoldersSync = New FTOutlookFoldersSync(_settings)
        End Sub
        Public Property AllFiltersOff() As Boolean
            Get
                Return _allFiltersOff
            End Get
            Set(ByVal value As Boolean)
                _allFiltersOff = value
            End Set
        End Property

#Region "Public methods"

        ''' <summary>
        ''' Creates the destination folder only when CreateDestinationPath is on. It returns whether
        ''' the folder exists afterwards, and returns False at once when the setting is off.
        ''' </summary>
        Private Function CreateDirs() As Boolean
            If CBool(_settings(OstToPstSettings.CreateDestinationPath.ToString).Value) Then

                Dim dirHelperError As FileSystem.PathHelper.PathErrors

                Try

                    ' Creation is tried only for a path that passes ValidatePath; if it fails, the
                    ' DirectoryExists check below still decides the result.
                    If PathHelper.ValidatePath(_settings(OstToPstSettings.DestinationPath.ToString).Value) Then
                        Directory.CreateDirectory(_settings(OstToPstSettings.DestinationPath.ToString).Value)
                    End If

                Catch e As DirectoryNotFoundException
                    ' Passed up unchanged; PrepareSynchronization rethrows it as well, so DoWork's
                    ' general handler turns it into SyncFailed.
                    Throw

                End Try


                ' Checks the folder again instead of trusting CreateDirectory, so an invalid path
                ' yields False.
                If PathHelper.DirectoryExists(_settings(OstToPstSettings.DestinationPath.ToString).Value, dirHelperError) Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        End Function


        ''' <summary>
        ''' Starts the backup on a BackgroundWorker; its progress comes by ProgressChanged and its
        ''' outcome by SyncCompleted.
        ''' </summary>
        Public Sub Synchronize(ByVal scheduledSync As Boolean)
            _scheduledSync = scheduledSync
            _syncStatus = FtSyncStatus.SyncStarted
            _syncStart = DateTime.Now
            ' Sets a shared flag on FTSyncCommon before the worker starts, so other code can see a
            ' run is under way.
            FTSyncCommon.Synchronizing = True
            ' WorkerReportsProgress must be True, or every ReportProgress call in this class,
            ' including those forwarded by Sync_Progress, would throw InvalidOperationException.
            _worker = New System.ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
            _worker.RunWorkerAsync()
        End Sub

#End Region

#Region "Private methods"

        Private Sub Worker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles _worker.DoWork
            Dim notFoundSourceFiles As String = String.Empty
            Dim createdFileNames As New System.Collections.ArrayList
            Try
                PrepareSynchronization(_worker, e)
                ' PrepareSynchronization leaves SyncStartFailed here when setup fails with an
                ' error other than a missing destination; the run stops with that status, and
                ' Finally still runs CloseOutlook.
                If _syncStatus <> FtSyncStatus.SyncStarted Then
                    e.Result = New Classes.ConvertResult(_syncStatus)
                    Return
                End If
                _worker.ReportProgress(Consts.PrgBarReadDataBeforeSync)

                ' Fills syncBeRdoStores and, through ByRef, the list of missing source files and
                ' the names of created files.
                LoadStores(_settings(OstToPstSettings.DestinationPath.ToString).Value, _worker, e, notFoundSourceFiles, createdFileNames)
                _worker.ReportProgress(Consts.PrgBarLoadItemsBeforeSynctValue)
                ' NoFiles is returned only when nothing was opened and nothing was missing; if
                ' some chosen files were missing, control goes on so SourceNotAvailable is
                ' reported.
                If syncBeRdoStores.Count = 0 AndAlso String.IsNullOrEmpty(notFoundSourceFiles) Then
                    e.Result = New Classes.ConvertResult(FtSyncStatus.NoFiles)
                    Return
                End If

                ' If every store reports NothingChanged, both sync stages are skipped and the run
                ' still ends as SyncComplete. An empty dictionary also counts as unchanged: no
                ' stores plus a missing file skips the sync and throws SourceNotAvailable below.
                If Not AllStoresUnchanged(syncBeRdoStores) Then
                    ' Only the changed stores reach the sync stages; the unchanged ones are
                    ' dropped from the dictionary, so CloseOutlook neither releases nor hashes
                    ' them.
                    RemoveUnchangedStores(syncBeRdoStores)
                    _worker.ReportProgress(Consts.PrgBarSyncStartValue)
                    OutlookSync = New FTOutlookSynchronization(_outlookFoldersSync, _syncCommon.UseIndexingThread())
                    OutlookSync.Synchronize(syncBeRdoStores, _worker, e)
                    AppChange = New FTApplySyncChanges()
                    ' Applies the differences gathered in _outlookFoldersSync's collections by the
                    ' previous call; DeleteDeletedItems controls whether deletions are carried
                    ' over, and failures are added to _syncErrors.
                    AppChange.ApplyChanges(_outlookFoldersSync, syncBeRdoStores, CBool(_settings(OstToPstSettings.DeleteDeletedItems.ToString).Value), _syncErrors)
                End If
                ' The chosen files that were found are backed up before a missing one is reported.
                If Not String.IsNullOrEmpty(notFoundSourceFiles) Then Throw New SourceNotAvailableException(notFoundSourceFiles)
                _worker.ReportProgress(100)
                e.Result = New Classes.ConvertResult(FtSyncStatus.SyncComplete) With {.FileNamesList = createdFileNames}
            Catch ex As DestinationNotAvailableException
                FTLog.Error(ex.Message)
                e.Result = New Classes.ConvertResult(FtSyncStatus.DestinationNotAvailable)
            Catch ex As SourceNotAvailableException
                FTLog.Error(ex.Message)
                e.Result = New Classes.ConvertResult(FtSyncStatus.SourceNotAvailable)
            Catch ex As Exception
                FTLog.Error(ex.Message)
                ' Set on the field, not only in the result, so the Finally block's CloseOutlook
                ' skips storing hashes for this failed run.
                _syncStatus = FtSyncStatus.SyncFailed
                e.Result = New Classes.ConvertResult(FtSyncStatus.SyncFailed)
            Finally
                CloseOutlook()
            End Try
        End Sub

        Private Sub Worker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles _worker.ProgressChanged
            ' BackgroundWorker raises ProgressChanged on the context that called RunWorkerAsync,
            ' so listeners get it there and not on the worker thread.
            RaiseEvent ProgressChanged(e.ProgressPercentage)
        End Sub

        Private Sub Worker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _worker.RunWorkerCompleted
            ' Each path in DoWork assigns a ConvertResult to e.Result, which this cast relies on.
            Dim result As Classes.ConvertResult = CType(e.Result, Classes.ConvertResult)
            _syncFinish = DateTime.Now
            FTLog.Information(String.Format("{0} {1}", result.SyncStatus, _syncFinish))
            RaiseEvent SyncCompleted(result, _syncErrors)
        End Sub

        ''' <summary>
        ''' Forwards progress from both sync stages through the worker so it reaches listeners
        ''' through Worker_ProgressChanged.
        ''' </summary>
        Private Sub Sync_Progress(ByVal value As Integer) Handles OutlookSync.Progress, AppChange.Progress
            _worker.ReportProgress(value)
        End Sub

        ''' <summary>
        ''' Returns at the first changed store; returns True for an empty dictionary.
        ''' </summary>
        Private Function AllStoresUnchanged(ByRef syncBeStores As Dictionary(Of Guid, FTSyncBEStore)) As Boolean
            For Each pair As KeyValuePair(Of Guid, FTSyncBEStore) In syncBeStores
                If Not pair.Value.NothingChanged Then
                    Return False
                End If
            Next

            Return True
        End Function

        Private Sub RemoveUnchangedStores(ByRef syncBeStores As Dictionary(Of Guid, FTSyncBEStore))
            ' Keys are collected first because removing entries from a Dictionary while
            ' enumerating it throws InvalidOperationException.
            Dim keysToRemove As New List(Of Guid)

            For Each pair As KeyValuePair(Of Guid, FTSyncBEStore) In syncBeStores
                If pair.Value.NothingChanged Then
                    keysToRemove.Add(pair.Key)
                End If
            Next
            For Each keyToRemove As Guid In keysToRemove
                syncBeStores.Remove(keyToRemove)
            Next
        End Sub

        Private syncBeRdoStores As Dictionary(Of Guid, FTSyncBEStore) = New Dictionary(Of Guid, FTSyncBEStore)

        ''' <summary>
        ''' Runs after every DoWork pass, whatever the outcome, and ends by setting syncBeRdoStores
        ''' to Nothing; LoadStores assigns a new dictionary on the next run.
        ''' </summary>
        Private Sub CloseOutlook()
            Dim storeHash As String
            Try

                ' Nothing after a previous run, or the empty initial dictionary when setup stopped
                ' early; only the first case skips the whole cleanup.
                If syncBeRdoStores IsNot Nothing Then
                    For Each rdoStore As FTSyncBEStore In syncBeRdoStores.Values
                        rdoStore.Release()
                    Next

                    ' Dropping the collections created in PrepareSynchronization lets their items
                    ' become unreachable before the collections below.
                    _outlookFoldersSync.NewItemsLeftCollection = Nothing
                    _outlookFoldersSync.NewItemsRightCollection = Nothing
                    _outlookFoldersSync.NewPairsCollection = Nothing
                    _outlookFoldersSync.ModifiedItemsLeftCollection = Nothing
                    _outlookFoldersSync.ModifiedItemsRightCollection = Nothing
                    _outlookFoldersSync.DeletesLeftCollection = Nothing
                    _outlookFoldersSync.DeletesRightCollection = Nothing

                    Try
                        ' Collect and WaitForPendingFinalizers run twice so that objects freed by
                        ' finalizers in the first pass are reclaimed in the second; each pass
                        ' ignores its own errors.
                        GC.Collect()
                        GC.WaitForPendingFinalizers()
                    Catch
                    End Try

                    Try
                        GC.Collect()
                        GC.WaitForPendingFinalizers()
                    Catch
                    End Try

                    For Each rdoStore As FTSyncBEStore In syncBeRdoStores.Values
                        ' Times are restored before the hash is taken, so the stored hash is
                        ' computed from the restored file.
                        FileTimeUtils.RestoreFileTimes(rdoStore.LeftStorePath)

                        storeHash = FileTimeUtils.GetFileTimeHash(rdoStore.LeftStorePath)
                        ' A failed run keeps no hash, so the next run does not skip the store.
                        If _syncStatus <> FtSyncStatus.SyncFailed Then FTDbProvider.SetStoreHash(rdoStore.LeftStorePath, storeHash)
                    Next

                    syncBeRdoStores.Clear()
                    ' Cleared only after every store has been restored.
                    Utils.FileTimeUtils.ClearFileTimes()
                End If
            Catch ex As Exception
                ' Cleanup errors are only logged; they never change the result DoWork has already
                ' set.
                FTLog.Error(ex.Message)
            Finally
                syncBeRdoStores = Nothing
            End Try
        End Sub

        ''' <summary>
        ''' Reads the chosen profiles and the open-non-cached and delete-shared settings, then
        ''' delegates all opening to the store agent built in PrepareSynchronization.
        ''' </summary>
        Private Sub LoadStores(ByVal rightPath As String, ByVal backgroundWorker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs, ByRef notFoundSourceFiles As String, ByRef createdFileNames As System.Collections.ArrayList)
            Dim profiles As System.Collections.Specialized.StringCollection, openNonCached As Boolean
            profiles = _settings(OstToPstSettings.OSTToConvert.ToString).Value
            openNonCached = _settings(OstToPstSettings.OpenNonCachedProfiles.ToString).Value

            ' Marks the run as cancelled for the worker and records CanceledByUser; the store load
            ' below still runs.
            If backgroundWorker.CancellationPending Then
                e.Cancel = True
                _syncStatus = FtSyncStatus.CanceledByUser
            End If

            syncBeRdoStores = _storeHelper.GetBEProfileStores(rightPath, openNonCached, profiles, False, _settings(OstToPstSettings.DeleteSharedProfiles.ToString).Value, notFoundSourceFiles, createdFileNames)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Disposes only the store agent from the latest run; each run replaces it in
            ' PrepareSynchronization.
            If _storeHelper IsNot Nothing Then _storeHelper.Dispose()
        End Sub

        ''' <summary>
        ''' Leaves _syncStatus as SyncStarted on success, throws for a missing destination, or sets
        ''' SyncStartFailed for any other error.
        ''' </summary>
        Private Sub PrepareSynchronization(ByVal backgroundWorker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)

            Try
                FTLog.Information(My.Resources.AllTexts.Errors_Seperator)
                FTLog.Information(String.Format(My.Resources.AllTexts.Errors_SyncStarted, _syncStart))

                'path validation block --START--
                'validate destination folder
                Dim dirHelperError As FileSystem.PathHelper.PathErrors
                ' The logs are set up and truncated only once the destination is known to exist,
                ' because the second TruncateLogs call works inside that folder.
                If Not PathHelper.DirectoryExists(_settings(OstToPstSettings.DestinationPath.ToString).Value, dirHelperError) Then
                    ' When DirectoryExists returns False with no error code, neither branch runs:
                    ' logs are not configured and the status set by Synchronize carries on.
                    If dirHelperError Then
                        _syncStatus = FtSyncStatus.SyncFailed
                        ' The folder is only created when the error is neither CreateSubfolders
                        ' nor FolderNotSet; otherwise the status stays SyncFailed.
                        If Not (dirHelperError = FileSystem.PathHelper.PathErrors.CreateSubfolders) And Not (dirHelperError = FileSystem.PathHelper.PathErrors.FolderNotSet) Then
                            If Not CreateDirs() Then
                                _syncStatus = FtSyncStatus.SyncFailed
                            Else
                                _syncCommon.ConfigureLocalLog()
                                _syncCommon.ConfigureServerLog()
                                FTLog.TruncateLogs(FTLog.LogFolder, _settings(OstToPstSettings.TruncateLogsWhenExceed.ToString).Value, _settings.Items(OstToPstSettings.TruncateLogsTo.ToString).Value)
                                FTLog.TruncateLogs(_settings(OstToPstSettings.DestinationPath.ToString).Value, _settings(OstToPstSettings.TruncateLogsWhenExceed.ToString).Value, _settings.Items(OstToPstSettings.TruncateLogsTo.ToString).Value)
                                _syncStatus = FtSyncStatus.SyncStarted
                            End If

                        End If
                    End If
                Else
                    _syncCommon.ConfigureLocalLog()
                    _syncCommon.ConfigureServerLog()
                    FTLog.TruncateLogs(FTLog.LogFolder, _settings(OstToPstSettings.TruncateLogsWhenExceed.ToString).Value, _settings.Items(OstToPstSettings.TruncateLogsTo.ToString).Value)
                    FTLog.TruncateLogs(_settings(OstToPstSettings.DestinationPath.ToString).Value, _settings(OstToPstSettings.TruncateLogsWhenExceed.ToString).Value, _settings.Items(OstToPstSettings.TruncateLogsTo.ToString).Value)
                End If


                ' Only SyncStarted lets setup continue; any other status, including the initial 0,
                ' raises DestinationNotAvailableException.
                If _syncStatus <> FtSyncStatus.SyncStarted Then
                    ' Caught and rethrown below, so DoWork reports DestinationNotAvailable.
                    Throw New DestinationNotAvailableException(String.Format(My.Resources.AllTexts.Errors_DestFldNotAvail, _settings(OstToPstSettings.DestinationPath.ToString).Value))
                End If


                ' Fresh collections for every run; the sync stages fill them, and CloseOutlook
                ' sets them back to Nothing.
                _outlookFoldersSync.NewItemsLeftCollection = New Collection
                _outlookFoldersSync.NewItemsRightCollection = New Collection
                _outlookFoldersSync.NewPairsCollection = New Collection
                _outlookFoldersSync.ModifiedItemsLeftCollection = New Collection
                _outlookFoldersSync.ModifiedItemsRightCollection = New Collection
                _outlookFoldersSync.DeletesLeftCollection = New Collection
                _outlookFoldersSync.DeletesRightCollection = New Collection

                ' True only when PasswordMode is exactly "AskAndStore".
                _savePassword = _settings(OstToPstSettings.PasswordMode.ToString).Value.Equals("AskAndStore")

                ' Only sets e.Cancel; setup goes on.
                If backgroundWorker.CancellationPending Then
                    e.Cancel = True
                End If

                _skipPassworded = False
                AllFiltersOff = _settings.AllFiltersOff 'If all filters turned off set AllFiltersOff to true
                Dim strAppPassword As String = String.Empty
                _syncErrors = New FTSyncErrors
                ' Built after the new FTSyncErrors so that the agent and ApplyChanges add to the
                ' same instance.
                _storeHelper = New FTStoreAgent(_syncErrors, _savePassword, _skipPassworded, _productShortname, AllFiltersOff, strAppPassword)

                ' Reset here so the count covers only errors logged during this run.
                FTLog.ErrorCount = 0

            Catch ex As DirectoryNotFoundException
                ' These two are rethrown so DoWork can map them; any other error is only logged
                ' and turned into SyncStartFailed.
                Throw
            Catch ex As DestinationNotAvailableException
                Throw

            Catch ex As Exception
                FTLog.Error(ex.Message)
                _syncStatus = FtSyncStatus.SyncStartFailed
            End Try

        End Sub


#End Region
    End Class
End Namespace
