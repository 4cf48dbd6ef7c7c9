Imports System.ComponentModel
Imports JaldaRel.PstBackup.Data
Imports JaldaRel.StoreProvider
Imports Redemption

Namespace Synchronization
    ''' <summary>
    ''' Walks the folders of each store pair, makes the backup store's missing folders, then has
    ''' each folder pair compared, on the indexing thread unless it is turned off.
    ''' </summary>
    Public Class FTOutlookSynchronization
        ''' <summary>
        ''' Raised with lastPrgValue whenever the progress value moves, within the range
        ''' PrgBarSyncStartValue to PrgBarSyncEndValue; FTApplySyncChanges later carries on from
        ''' PrgBarSyncEndValue.
        ''' </summary>
        Public Event Progress(ByVal value As Integer)

        Private ReadOnly _outlookFoldersSync As FTOutlookFoldersSync
        Private ReadOnly _useIndexingThread As Boolean

        Public Sub New(ByVal outlookFoldersSync As FTOutlookFoldersSync, ByVal useIndexingThread As Boolean)
            _outlookFoldersSync = outlookFoldersSync
            _useIndexingThread = useIndexingThread
        End Sub

        ''' <summary>
        ''' Every store's folder tree is paired first, creating missing backup folders. Only then
        ''' are the pairs compared, in the order PairFolders added them.
        ''' </summary>
        Public Sub Synchronize(ByVal syncBeStores As Dictionary(Of Guid, FTSyncBEStore), ByVal mainWorker As BackgroundWorker, ByVal mainWorkerE As DoWorkEventArgs)
            Dim foldersPairs As New List(Of FTFoldersPair)
            For Each store As KeyValuePair(Of Guid, FTSyncBEStore) In syncBeStores
                PairFolders(store.Key, store.Value.LeftStore.IPMRootFolder, store.Value.RightStore.IPMRootFolder, foldersPairs)
            Next

            Dim indexing As IndexingWorker = Nothing
            ' The worker gets the same FTOutlookFoldersSync, so both paths fill the same
            ' collections. With the worker, the loop never stops early. Without it, a False answer
            ' from a cancelled main worker ends the loop.
            If _useIndexingThread Then indexing = New IndexingWorker(_outlookFoldersSync, mainWorker, mainWorkerE)
            Dim lastPrgValue As Integer = Consts.PrgBarSyncStartValue

            For i As Integer = 0 To foldersPairs.Count - 1
                Dim store As FTSyncBEStore = syncBeStores(foldersPairs(i).StoreGUID)
                Dim leftFolder As RDOFolder = store.LeftStore.GetFolderFromID(foldersPairs(i).EntryIDLeft)
                Dim rightFolder As RDOFolder = store.RightStore.GetFolderFromID(foldersPairs(i).EntryIDRight)
                If indexing IsNot Nothing Then
                    indexing.AddToIndex(0, leftFolder, rightFolder, foldersPairs(i).FolderID, foldersPairs(i).StoreGUID)
                ElseIf Not _outlookFoldersSync.SyncOutlookFolders(0, leftFolder, rightFolder, foldersPairs(i).FolderID, foldersPairs(i).StoreGUID, mainWorker, mainWorkerE) Then
                    Exit For
                End If
                ' Progress counts the folder pairs done. With 4 pairs, the fourth call passes 4 of
                ' 4, which is the end of the range.
                If FTSyncCommon.CalculateProgressBarValue(foldersPairs.Count, i + 1, Consts.PrgBarSyncStartValue, Consts.PrgBarSyncEndValue, lastPrgValue) Then
                    RaiseEvent Progress(lastPrgValue)
                End If
            Next

            ' Called once, after every pair has been handed to AddToIndex.
            If indexing IsNot Nothing Then indexing.WaitForFinish()
        End Sub

        ''' <summary>
        ''' Pairs the folder and, by name, each of its subfolders with the backup store's, adding
        ''' the backup folders that are missing.
        ''' </summary>
        Private Sub PairFolders(ByVal storeGuid As Guid, ByVal leftFolder As RDOFolder, ByVal rightFolder As RDOFolder, ByVal foldersPairs As List(Of FTFoldersPair))
            ' The FolderID is the count before adding, so ids run 0, 1, 2 in depth-first order
            ' across all stores. A root is 0, its first subfolder 1, and that subfolder's first
            ' child 2.
            foldersPairs.Add(New FTFoldersPair(storeGuid, leftFolder.EntryID, rightFolder.EntryID, foldersPairs.Count))
            For Each leftSubfolder As RDOFolder In leftFolder.Folders
                Dim rightSubfolder As RDOFolder = Nothing
                For Each folder As RDOFolder In rightFolder.Folders
                    ' The loop does not stop at a match, so when two backup subfolders share a
                    ' name, the last one is paired.
                    If folder.Name = leftSubfolder.Name Then rightSubfolder = folder
                Next
                ' A backup subfolder with no source subfolder of its name is kept but never
                ' paired.
                If rightSubfolder Is Nothing Then rightSubfolder = rightFolder.Folders.Add(leftSubfolder.Name)
                PairFolders(storeGuid, leftSubfolder, rightSubfolder, foldersPairs)
            Next
        End Sub
    End Class
End Namespace
