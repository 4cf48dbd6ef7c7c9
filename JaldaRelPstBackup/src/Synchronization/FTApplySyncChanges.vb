Imports JaldaRel.Database
Imports JaldaRel.Log
Imports JaldaRel.PstBackup.Data
Imports JaldaRel.StoreProvider
Imports Redemption

Namespace Synchronization
    ''' <summary>
    ''' Applies what FTOutlookFoldersSync collected to the backup stores and keeps each item pair
    ''' in FTDbProvider.
    ''' </summary>
    Public Class FTApplySyncChanges
        Public Event Progress(ByVal value As Integer)

        ''' <summary>
        ''' Modified items are replaced, new items copied, and the items deleted from the source
        ''' removed from the backup when deleteDeletedItems is set. A failed item is logged and
        ''' kept in syncErrors, and the rest go on.
        ''' </summary>
        Public Sub ApplyChanges(ByVal foldersSync As FTOutlookFoldersSync, ByVal syncBeStores As Dictionary(Of Guid, FTSyncBEStore), ByVal deleteDeletedItems As Boolean, ByVal syncErrors As FTSyncErrors)
            Dim allItems As Integer = foldersSync.ModifiedItemsLeftCollection.Count + foldersSync.NewItemsLeftCollection.Count + foldersSync.DeletesLeftCollection.Count
            Dim processedItems As Integer = 0
            Dim lastPrgValue As Integer = Consts.PrgBarSyncEndValue

            For Each change As Object In foldersSync.ModifiedItemsLeftCollection.Cast(Of Object).Concat(foldersSync.NewItemsLeftCollection.Cast(Of Object)).Concat(foldersSync.DeletesLeftCollection.Cast(Of Object))
                Try
                    If TypeOf change Is ClassItem Then
                        Dim item As ClassItem = CType(change, ClassItem)
                        Dim store As FTSyncBEStore = syncBeStores(item.StoreGuid)
                        If Not String.IsNullOrEmpty(item.PairEntryID) Then store.RightStore.GetMessageFromID(item.PairEntryID).Delete()
                        Dim copy As RDOMail = store.LeftStore.GetMessageFromID(item.EntryID).CopyTo(store.RightStore.GetFolderFromID(item.FolderRightEntryID))
                        FTDbProvider.SetPair(item.FolderRightEntryID, item.EntryID, copy.EntryID, item.LastModified)
                    ElseIf deleteDeletedItems Then
                        Dim deleted As ClassItemDelete = CType(change, ClassItemDelete)
                        syncBeStores(deleted.StoreGUID).RightStore.GetMessageFromID(deleted.PairItemEntryID).Delete()
                        FTDbProvider.RemovePair(deleted.PairFolderEntryID, deleted.DeletedItemEntryID)
                    End If
                Catch ex As Exception
                    syncErrors.Add(ex.Message)
                    FTLog.Error(ex.Message)
                End Try

                processedItems += 1
                If FTSyncCommon.CalculateProgressBarValue(allItems, processedItems, Consts.PrgBarSyncEndValue, Consts.PrgBarSyncApllyEndValue, lastPrgValue) Then
                    RaiseEvent Progress(lastPrgValue)
                End If
            Next
        End Sub
    End Class
End Namespace
