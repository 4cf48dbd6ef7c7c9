Imports System.ComponentModel
Imports JaldaRel.Database
Imports JaldaRel.SettingsProvider.Settings
Imports Redemption

Namespace Synchronization
    ''' <summary>
    ''' Compares one folder of a source store (left) with its folder in the backup store (right)
    ''' and collects what the backup has to apply. Left items are ClassItem, deletions
    ''' ClassItemDelete.
    ''' </summary>
    Public Class FTOutlookFoldersSync
        Private ReadOnly _settings As FTSettingsProvider

        Public Property NewItemsLeftCollection As Collection
        Public Property NewItemsRightCollection As Collection
        Public Property NewPairsCollection As Collection
        Public Property ModifiedItemsLeftCollection As Collection
        Public Property ModifiedItemsRightCollection As Collection
        Public Property DeletesLeftCollection As Collection
        Public Property DeletesRightCollection As Collection

        Public Sub New(ByVal settings As FTSettingsProvider)
            _settings = settings
        End Sub

        ''' <summary>
        ''' A left item with no pair in FTDbProvider, or whose paired item is gone from the right
        ''' folder, is new; a paired one modified since the pair was kept is modified; a pair
        ''' whose left item is gone while its right item is still there is a deletion. Returns
        ''' False when the main worker is cancelled.
        ''' </summary>
        Public Function SyncOutlookFolders(ByVal syncDirection As Short, ByVal leftFolder As RDOFolder, ByVal rightFolder As RDOFolder, ByVal syncId As Integer, ByVal leftStoreGuid As Guid, ByVal mainWorker As BackgroundWorker, ByVal mainWorkerE As DoWorkEventArgs) As Boolean
            Dim pairs As Dictionary(Of String, FTDbProvider.ItemPair) = FTDbProvider.GetPairs(rightFolder.EntryID)
            Dim rightIds As New HashSet(Of String)
            Dim leftIds As New HashSet(Of String)

            For Each rightItem As RDOMail In rightFolder.Items
                rightIds.Add(rightItem.EntryID)
            Next

            For Each leftItem As RDOMail In leftFolder.Items
                If mainWorker.CancellationPending Then Return False
                leftIds.Add(leftItem.EntryID)

                Dim pair As FTDbProvider.ItemPair = Nothing
                Dim paired As Boolean = pairs.TryGetValue(leftItem.EntryID, pair) AndAlso rightIds.Contains(pair.RightEntryID)
                If paired AndAlso pair.LeftLastModified = leftItem.LastModificationTime Then Continue For

                Dim item As New ClassItem(String.Empty) With {.EntryID = leftItem.EntryID, .StoreGuid = leftStoreGuid, .LeftSubject = leftItem.Subject,
                    .MessageClass = leftItem.MessageClass, .LastModified = leftItem.LastModificationTime, .FolderID = syncId,
                    .FolderLeftEntryID = leftFolder.EntryID, .FolderRightEntryID = rightFolder.EntryID}
                If paired Then
                    item.PairEntryID = pair.RightEntryID
                    ModifiedItemsLeftCollection.Add(item)
                Else
                    NewItemsLeftCollection.Add(item)
                End If
            Next

            For Each pair As KeyValuePair(Of String, FTDbProvider.ItemPair) In pairs
                If Not leftIds.Contains(pair.Key) AndAlso rightIds.Contains(pair.Value.RightEntryID) Then
                    DeletesLeftCollection.Add(New ClassItemDelete(String.Empty) With {.DeletedItemEntryID = pair.Key, .PairItemEntryID = pair.Value.RightEntryID,
                        .StoreGUID = leftStoreGuid, .FolderID = syncId, .FolderEntryID = leftFolder.EntryID, .PairFolderEntryID = rightFolder.EntryID})
                End If
            Next

            Return True
        End Function
    End Class
End Namespace
