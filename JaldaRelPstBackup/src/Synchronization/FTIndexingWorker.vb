' Runs folder indexing on a second thread while the main backup thread keeps finding folder pairs.
' AddToIndex enqueues an IndexingItem under a lock and calls Run, which starts the
' BackgroundWorker only when no run is active; worker_DoWork drains the queue through
' SyncOutlookFolders until adding has finished and the queue is empty, or a failure or
' cancellation stops it. The end of a run is reported through indexingWorkerCompleted, whose
' handler stores the exception and sets WorkerCompletedIndexing, the flag WaitForFinish polls
' before rethrowing that exception.
Imports System.ComponentModel
Imports JaldaRel.FileSystem
Imports JaldaRel.Log
Imports Redemption

Namespace Synchronization
    ''' <summary>
    ''' Indexes queued folder pairs on its own BackgroundWorker while the main worker keeps adding
    ''' them. The main worker must call WaitForFinish to end the loop and to receive any indexing
    ''' failure.
    ''' </summary>
    Public Class IndexingWorker

        ''' <summary>
        ''' Enqueue and Dequeue always run under SyncLock on this queue, since AddToIndex and
        ''' worker_DoWork use it from different threads.
        ''' </summary>
        Dim queue As Queue(Of IndexingItem)
        Dim WithEvents worker As BackgroundWorker
        Public Event indexingWorkerCompleted(ByVal exception As Exception)
        Public resultException As Exception
        Dim _outlookFoldersSync As FTOutlookFoldersSync
        Dim _mainWorker As BackgroundWorker
        Dim _mainWorkerE As DoWorkEventArgs
        Dim _FinishedAdding As Boolean
        ''' <summary>
        ''' True means idle: it is set False only in Run and goes back to True when a run ends or
        ''' fails to start.
        ''' </summary>
        Dim _workerCompletedIndexing As Boolean = True

        ''' <summary>
        ''' True while an indexing run is active, that is while WorkerCompletedIndexing is False.
        ''' </summary>
        Public ReadOnly Property IsRunning As Boolean
            Get
                Return Not WorkerCompletedIndexing
            End Get
        End Property

        Private Property FinishedAdding As Boolean
            Get
                Return _FinishedAdding
            End Get
            Set(Value As Boolean)
                _FinishedAdding = Value
            End Set
        End Property

        Private Property WorkerCompletedIndexing As Boolean
            Get
                Return _workerCompletedIndexing
            End Get
            Set(Value As Boolean)
                _workerCompletedIndexing = Value
            End Set
        End Property

        Public Sub New(ByVal outlookFoldersSync As FTOutlookFoldersSync, ByVal mainWorker As BackgroundWorker, ByVal mainWorkerE As System.ComponentModel.DoWorkEventArgs)
            _outlookFoldersSync = outlookFoldersSync
            _mainWorker = mainWorker
            _mainWorkerE = mainWorkerE
            queue = New Queue(Of IndexingItem)
            worker = New BackgroundWorker()
            worker.WorkerSupportsCancellation = True
            ' The class listens to its own event so that raising it records the result even if no
            ' outside code subscribes.
            AddHandler indexingWorkerCompleted, AddressOf worker_indexingWorkerCompleted
        End Sub

        Public Sub AddToIndex(ByVal SyncDirection As Short, ByRef LeftFolder As RDOFolder, ByRef RightFolder As RDOFolder, ByVal syncID As Integer, ByVal LeftStoreGUID As System.Guid)
            SyncLock queue
                queue.Enqueue(New IndexingItem(SyncDirection, LeftFolder, RightFolder, syncID, LeftStoreGUID))
            End SyncLock
            Try
                ' The item is already queued, so a folder that cannot be cast for the log message
                ' only loses the log line.
                FTLog.Debug("Indexing Thread: New Folder Pair Enqueued (" & CType(LeftFolder, Redemption.RDOFolder2).FolderPath & ", " & CType(RightFolder, Redemption.RDOFolder2).FolderPath & ") Items in Queue = " & queue.Count.ToString)
            Catch
            End Try
            Run()
        End Sub

        Private Sub worker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles worker.DoWork
            Try
                ' With adding not finished and an empty queue, the loop keeps going and checking
                ' for cancellation until more items arrive or WaitForFinish sets FinishedAdding.
                While (Not FinishedAdding Or queue.Count > 0)
                    ' Nullable so an empty pass through the lock can be told apart from a dequeued
                    ' item.
                    Dim nextItem As IndexingItem? = Nothing
                    SyncLock queue
                        If queue.Count > 0 Then
                            Try
                                ' If only the log line fails, nextItem is already set and the pair
                                ' is still indexed.
                                nextItem = queue.Dequeue
                                FTLog.Debug("Indexing Thread: Folder Pair Dequeued (" & CType(nextItem.Value.LeftFolder, Redemption.RDOFolder2).FolderPath & ", " & CType(nextItem.Value.RightFolder, Redemption.RDOFolder2).FolderPath & ") Items in Queue = " & queue.Count.ToString)
                            Catch
                            End Try
                        End If
                    End SyncLock

                    If nextItem.HasValue Then
                        Try
                            FTLog.Debug("Indexing Thread: Starting Indexng for folder Pair (" & CType(nextItem.Value.LeftFolder, Redemption.RDOFolder2).FolderPath & ", " & CType(nextItem.Value.RightFolder, Redemption.RDOFolder2).FolderPath & ") Items in Queue = " & queue.Count.ToString)
                        Catch
                        End Try
                        ' A False result ends the loop and leaves any queued pairs unprocessed;
                        ' the code after the loop then raises the event with Nothing, so
                        ' WaitForFinish returns without throwing.
                        If Not _outlookFoldersSync.SyncOutlookFolders(nextItem.Value.SyncDirection, nextItem.Value.LeftFolder, nextItem.Value.RightFolder, nextItem.Value.SyncId, nextItem.Value.LeftStoreGuid, _mainWorker, _mainWorkerE) Then
                            e.Cancel = True
                            Exit While
                        End If
                    End If

                    ' Main thread cancellation is copied into both DoWorkEventArgs, so the main
                    ' worker ends up marked cancelled as well.
                    If _mainWorker.CancellationPending Then
                        _mainWorkerE.Cancel = True
                        e.Cancel = True
                        Exit While
                    End If
                End While


            Catch ex As FTDiskSpaceException
                ' A disk-space failure is passed on without logging; any other exception is logged
                ' first. Either one becomes resultException, which also keeps Run from starting
                ' another run.
                RaiseEvent indexingWorkerCompleted(ex)
                Exit Sub
            Catch ex As Exception
                FTLog.Error(String.Format(My.Resources.AllTexts.Errors_IndexingCriticalFailure, ex.Message))
                RaiseEvent indexingWorkerCompleted(ex)
                Exit Sub
            End Try

            FTLog.Debug("Indexing Thread: All queue items have been processed. Quiting...")
            RaiseEvent indexingWorkerCompleted(Nothing)
        End Sub

        Private Sub Run()
            ' The flag is cleared before RunWorkerAsync so that another AddToIndex cannot start a
            ' second run. It is restored if the start fails, so WaitForFinish does not wait
            ' forever. After a failed run no new run starts, so WaitForFinish still throws it.
            If WorkerCompletedIndexing AndAlso resultException Is Nothing AndAlso (queue.Count > 0 And Not _mainWorker.CancellationPending And Not worker.IsBusy) Then
                Try
                    WorkerCompletedIndexing = False
                    worker.RunWorkerAsync()
                Catch ex As Exception
                    WorkerCompletedIndexing = True
                End Try
            End If
        End Sub

        Public Sub WaitForFinish()
            Me.FinishedAdding = True
            FTLog.Debug("Indexing Thread: Main synchronization thread informed that it's waiting for indexing to complete.")
            ' Polls every 500 ms; if nothing was ever queued the flag is still True and this
            ' returns at once.
            While Not WorkerCompletedIndexing
                Threading.Thread.Sleep(500)
            End While
            FTLog.Debug("Indexing Thread: Indexing has been complete. Returning to Main synchronization thread.")
            If Not resultException Is Nothing Then
                Throw resultException
            End If
        End Sub

        Private Sub worker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles worker.RunWorkerCompleted
            ' Sets the flag again once the BackgroundWorker reports that DoWork has returned.
            WorkerCompletedIndexing = True
        End Sub

        Private Sub worker_indexingWorkerCompleted(result As Exception)
            ' RaiseEvent calls this on the indexing thread, and the exception is stored before the
            ' flag is set.
            resultException = result
            WorkerCompletedIndexing = True
        End Sub
    End Class


    ''' <summary>
    ''' Holds the arguments for one SyncOutlookFolders call; its fields are ReadOnly, and the folder
    ''' fields keep the same RDOFolder objects the caller passed.
    ''' </summary>
    Public Structure IndexingItem
        Public ReadOnly SyncDirection As Short
        Public ReadOnly LeftFolder As RDOFolder
        Public ReadOnly RightFolder As RDOFolder
        Public ReadOnly SyncId As Integer
        Public ReadOnly LeftStoreGuid As Guid
        Public Sub New(syncDirection as Short, ByRef LeftFolder As RDOFolder, ByRef RightFolder As RDOFolder, ByVal syncID As Integer, ByVal LeftStoreGUID As System.Guid)
            Me.SyncDirection = syncDirection
            Me.LeftFolder = LeftFolder
            Me.RightFolder = RightFolder
            Me.SyncId = syncID
            Me.LeftStoreGuid = LeftStoreGUID
        End Sub


    End Structure

End Namespace
