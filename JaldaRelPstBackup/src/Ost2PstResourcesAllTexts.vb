Imports System.Globalization
Imports System.Resources

''' <summary>
''' This class is healing problem with ShadowCopy
''' </summary>
''' <remarks></remarks>
Public Class Ost2PstResourcesAllTexts

    ''' <summary>
    ''' Wraps a ResourceManager passed in by the caller instead of building its own, so lookups go
    ''' to whatever assembly that manager was created for. It holds only these two references and
    ''' keeps no cache.
    ''' </summary>
    Private resourceMan As ResourceManager
    Private resourceCulture As CultureInfo

    ''' <summary>
    ''' Neither argument is checked. A Nothing manager makes every text property throw
    ''' NullReferenceException. A Nothing culture makes each lookup use the thread's
    ''' CurrentUICulture at the moment of the call. A culture that is given stays fixed for the life
    ''' of the instance.
    ''' </summary>
    Public Sub New(resourceManager As ResourceManager, currentCulture As CultureInfo)
        resourceMan = resourceManager
        resourceCulture = currentCulture
    End Sub

    Private ReadOnly Property ResourceManager() As ResourceManager
        Get
            Return resourceMan
        End Get
    End Property

    ''' <summary>
    ''' The getters read the resourceCulture field directly, so this property only mirrors that
    ''' field.
    ''' </summary>
    Private ReadOnly Property Culture() As CultureInfo
        Get
            Return resourceCulture
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Stay updated whenever this application changes.
    '''</summary>
    Friend ReadOnly Property About_Comments() As String
        Get
            ' Each getter returns Nothing when the key is missing for the culture and all its
            ' fallbacks. It throws InvalidOperationException when the entry exists but is not a
            ' string. The key must match the resource name exactly, because ResourceManager
            ' ignores case only when IgnoreCase is set.
            Return ResourceManager.GetString("About_Comments", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to JaldaRel.
    '''</summary>
    Friend ReadOnly Property About_CompanyName() As String
        Get
            Return ResourceManager.GetString("About_CompanyName", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Backup program.
    '''</summary>
    Friend ReadOnly Property About_FileDescription() As String
        Get
            Return ResourceManager.GetString("About_FileDescription", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to JaldaRel.
    '''</summary>
    Friend ReadOnly Property About_LegalCopyright() As String
        Get
            Return ResourceManager.GetString("About_LegalCopyright", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to This backup program was created using Microsoft Office Components..
    '''</summary>
    Friend ReadOnly Property About_LegalTrademarks() As String
        Get
            Return ResourceManager.GetString("About_LegalTrademarks", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Backup program.
    '''</summary>
    Friend ReadOnly Property About_ProductName() As String
        Get
            Return ResourceManager.GetString("About_ProductName", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Visit us.
    '''</summary>
    Friend ReadOnly Property About_ProductURL() As String
        Get
            Return ResourceManager.GetString("About_ProductURL", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to OutlookFolder.
    '''</summary>
    Friend ReadOnly Property CommandLine_AcceptedCommandLineArgument() As String
        Get
            Return ResourceManager.GetString("CommandLine_AcceptedCommandLineArgument", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Usage: {0}.
    '''</summary>
    Friend ReadOnly Property CommandLine_HelpText() As String
        Get
            ' The text holds one placeholder, so it goes through String.Format with one argument.
            ' Formatting it with no arguments throws FormatException.
            Return ResourceManager.GetString("CommandLine_HelpText", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to unused ("B").
    '''</summary>
    Friend ReadOnly Property CommandLine_UnrecognizedCommandLineArgument() As String
        Get
            Return ResourceManager.GetString("CommandLine_UnrecognizedCommandLineArgument", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to "Other error"..
    '''</summary>
    Friend ReadOnly Property Errors_Act1() As String
        Get
            Return ResourceManager.GetString("Errors_Act1", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to "Destination path is set to source path".
    '''</summary>
    Friend ReadOnly Property Errors_Act2() As String
        Get
            Return ResourceManager.GetString("Errors_Act2", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to "File is locked or Unavailable".
    '''</summary>
    Friend ReadOnly Property Errors_Act3() As String
        Get
            Return ResourceManager.GetString("Errors_Act3", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to "Destination file exists and is locked by Outlook".
    '''</summary>
    Friend ReadOnly Property Errors_Act4() As String
        Get
            Return ResourceManager.GetString("Errors_Act4", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to 1.
    '''</summary>
    Friend ReadOnly Property Errors_ActErrCode1() As String
        Get
            ' The codes come back as text, for example "1", so parse them before comparing them as
            ' numbers.
            Return ResourceManager.GetString("Errors_ActErrCode1", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to 2.
    '''</summary>
    Friend ReadOnly Property Errors_ActErrCode2() As String
        Get
            Return ResourceManager.GetString("Errors_ActErrCode2", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to 3.
    '''</summary>
    Friend ReadOnly Property Errors_ActErrCode3() As String
        Get
            Return ResourceManager.GetString("Errors_ActErrCode3", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to 4.
    '''</summary>
    Friend ReadOnly Property Errors_ActErrCode4() As String
        Get
            Return ResourceManager.GetString("Errors_ActErrCode4", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to 5.
    '''</summary>
    Friend ReadOnly Property Errors_ActErrCode5() As String
        Get
            Return ResourceManager.GetString("Errors_ActErrCode5", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Application is closed.
    '''</summary>
    Friend ReadOnly Property Errors_ApplicationClosed() As String
        Get
            Return ResourceManager.GetString("Errors_ApplicationClosed", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Application is started.
    '''</summary>
    Friend ReadOnly Property Errors_ApplicationStarted() As String
        Get
            Return ResourceManager.GetString("Errors_ApplicationStarted", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Task scheduler program is canceled.
    '''</summary>
    Friend ReadOnly Property Errors_AutoRunErr1() As String
        Get
            Return ResourceManager.GetString("Errors_AutoRunErr1", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Task scheduler program (TASKSCHD.MSC) does not open.
    '''</summary>
    Friend ReadOnly Property Errors_AutoRunErr2() As String
        Get
            Return ResourceManager.GetString("Errors_AutoRunErr2", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Backup Skipped.
    '''</summary>
    Friend ReadOnly Property Errors_BackupSkipped() As String
        Get
            Return ResourceManager.GetString("Errors_BackupSkipped", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Changes search. Not enough disk space. Needed {0} bytes. Available {1} bytes..
    '''</summary>
    Friend ReadOnly Property Errors_ChangesSearchDiskSpace() As String
        Get
            ' Arguments go in order: needed first, then available. Example: String.Format(text,
            ' 5000, 1200) reads "Needed 5000 bytes. Available 1200 bytes."
            Return ResourceManager.GetString("Errors_ChangesSearchDiskSpace", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to "Not processed by the system".
    '''</summary>
    Friend ReadOnly Property Errors_Cnt1() As String
        Get
            Return ResourceManager.GetString("Errors_Cnt1", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to "Processed by the system".
    '''</summary>
    Friend ReadOnly Property Errors_Cnt2() As String
        Get
            Return ResourceManager.GetString("Errors_Cnt2", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Error when saving backup action.
    '''</summary>
    Friend ReadOnly Property Errors_DbErr1() As String
        Get
            Return ResourceManager.GetString("Errors_DbErr1", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Error when saving backup.
    '''</summary>
    Friend ReadOnly Property Errors_DbErr2() As String
        Get
            Return ResourceManager.GetString("Errors_DbErr2", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Destination folder does not exist.
    '''</summary>
    Friend ReadOnly Property Errors_DestFldNotAvail() As String
        Get
            Return ResourceManager.GetString("Errors_DestFldNotAvail", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to {0} does not exist.
    '''</summary>
    Friend ReadOnly Property Errors_DestFldNotAvail2() As String
        Get
            ' The single placeholder takes the path or name that was not found.
            Return ResourceManager.GetString("Errors_DestFldNotAvail2", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Critical failure has been occurred. Search Index failure. System will try to recover..
    '''</summary>
    Friend ReadOnly Property Errors_IndexingCriticalFailure() As String
        Get
            Return ResourceManager.GetString("Errors_IndexingCriticalFailure", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Modified item copy process. Not enough disk space. Needed {0} bytes. Available {1} bytes..
    '''</summary>
    Friend ReadOnly Property Errors_ModifiedItemCopyDiskSpace() As String
        Get
            ' Takes the same two arguments in the same order as Errors_ChangesSearchDiskSpace,
            ' needed then available.
            Return ResourceManager.GetString("Errors_ModifiedItemCopyDiskSpace", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to New item copy process. Not enough disk space. Needed {0} bytes. Available {1} bytes..
    '''</summary>
    Friend ReadOnly Property Errors_NewItemCopyDiskSpace() As String
        Get
            ' Takes the same two arguments in the same order as Errors_ChangesSearchDiskSpace,
            ' needed then available.
            Return ResourceManager.GetString("Errors_NewItemCopyDiskSpace", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Outlook is not installed or JaldaRel Backup is not default mail client ; reinstall the program..
    '''</summary>
    Friend ReadOnly Property Errors_NoOutlookOrNotDefault() As String
        Get
            Return ResourceManager.GetString("Errors_NoOutlookOrNotDefault", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Outlook is not installed or JaldaRel Backup is not default mail client.
    '''</summary>
    Friend ReadOnly Property Errors_NoOutlookOrNotDefaultMsgBox() As String
        Get
            Return ResourceManager.GetString("Errors_NoOutlookOrNotDefaultMsgBox", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to System error.
    '''</summary>
    Friend ReadOnly Property Errors_NoOutlookOrNotDefaultMsgBoxTitle() As String
        Get
            Return ResourceManager.GetString("Errors_NoOutlookOrNotDefaultMsgBoxTitle", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to No stores for backup.
    '''</summary>
    Friend ReadOnly Property Errors_NoStores() As String
        Get
            Return ResourceManager.GetString("Errors_NoStores", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to "Wrong path format or drive not attached".
    '''</summary>
    Friend ReadOnly Property Errors_Opt1() As String
        Get
            Return ResourceManager.GetString("Errors_Opt1", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to "Access denied".
    '''</summary>
    Friend ReadOnly Property Errors_Opt2() As String
        Get
            Return ResourceManager.GetString("Errors_Opt2", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to "Failed".
    '''</summary>
    Friend ReadOnly Property Errors_Opt3() As String
        Get
            Return ResourceManager.GetString("Errors_Opt3", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to "Not processed".
    '''</summary>
    Friend ReadOnly Property Errors_Opt4() As String
        Get
            Return ResourceManager.GetString("Errors_Opt4", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Copy folder process. Not enough disk space. Needed {0} bytes. Available {1} bytes..
    '''</summary>
    Friend ReadOnly Property Errors_OutlookFolderCopyDiskSpace() As String
        Get
            ' Takes the same two arguments in the same order as Errors_ChangesSearchDiskSpace,
            ' needed then available.
            Return ResourceManager.GetString("Errors_OutlookFolderCopyDiskSpace", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Time parse error. Backup procedure will run in a period of 24h by default.
    '''</summary>
    Friend ReadOnly Property Errors_ParseMilitaryErr() As String
        Get
            Return ResourceManager.GetString("Errors_ParseMilitaryErr", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Problem report failed to send.
    '''</summary>
    Friend ReadOnly Property Errors_PrblReportFailed() As String
        Get
            Return ResourceManager.GetString("Errors_PrblReportFailed", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Problem report subject.
    '''</summary>
    Friend ReadOnly Property Errors_PrblReportSubject() As String
        Get
            Return ResourceManager.GetString("Errors_PrblReportSubject", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Error when trying to copy RDO folder: {0} ..
    '''</summary>
    Friend ReadOnly Property Errors_RDOFolderCopy1() As String
        Get
            ' The single placeholder takes the folder detail. A caller that passes none gets
            ' FormatException from String.Format.
            Return ResourceManager.GetString("Errors_RDOFolderCopy1", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Registry open error.
    '''</summary>
    Friend ReadOnly Property Errors_RegistryOpenError() As String
        Get
            Return ResourceManager.GetString("Errors_RegistryOpenError", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Security error.
    '''</summary>
    Friend ReadOnly Property Errors_RegistryOpenSecurityError() As String
        Get
            Return ResourceManager.GetString("Errors_RegistryOpenSecurityError", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Settings temp folder not found.
    '''</summary>
    Friend ReadOnly Property Errors_SettingsErr1() As String
        Get
            Return ResourceManager.GetString("Errors_SettingsErr1", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Settings path cannot be created.
    '''</summary>
    Friend ReadOnly Property Errors_SettingsErr2() As String
        Get
            Return ResourceManager.GetString("Errors_SettingsErr2", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Settings error.
    '''</summary>
    Friend ReadOnly Property Errors_SettingsErr3() As String
        Get
            Return ResourceManager.GetString("Errors_SettingsErr3", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to SRC path should not be empty.
    '''</summary>
    Friend ReadOnly Property Errors_SrcPathErr() As String
        Get
            Return ResourceManager.GetString("Errors_SrcPathErr", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Stats does not open.
    '''</summary>
    Friend ReadOnly Property Errors_Stats1() As String
        Get
            Return ResourceManager.GetString("Errors_Stats1", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Stat open.
    '''</summary>
    Friend ReadOnly Property Errors_Stats2() As String
        Get
            Return ResourceManager.GetString("Errors_Stats2", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Activate.
    '''</summary>
    Friend ReadOnly Property Errors_Stats3() As String
        Get
            Return ResourceManager.GetString("Errors_Stats3", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Storages have been successfully added to the new backup file..
    '''</summary>
    Friend ReadOnly Property Errors_StoragesNewBackup() As String
        Get
            Return ResourceManager.GetString("Errors_StoragesNewBackup", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Storages have been successfully paired..
    '''</summary>
    Friend ReadOnly Property Errors_StoragesPaired() As String
        Get
            Return ResourceManager.GetString("Errors_StoragesPaired", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Store backup failed.
    '''</summary>
    Friend ReadOnly Property Errors_StoreFailed() As String
        Get
            Return ResourceManager.GetString("Errors_StoreFailed", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to No additional information is available at this time..
    '''</summary>
    Friend ReadOnly Property Errors_StoreHlp1() As String
        Get
            Return ResourceManager.GetString("Errors_StoreHlp1", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Please subscribe to UNINSTALL ND ADDITIONAL INFO & DELETE DATA DIRECTORY ON C DRIVE @ ..
    '''</summary>
    Friend ReadOnly Property Errors_StoreHlp10() As String
        Get
            Return ResourceManager.GetString("Errors_StoreHlp10", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Additional info.
    '''</summary>
    Friend ReadOnly Property Errors_StoreHlp11() As String
        Get
            Return ResourceManager.GetString("Errors_StoreHlp11", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to we will continue to work for you.
    '''</summary>
    Friend ReadOnly Property Errors_StoreHlp2() As String
        Get
            Return ResourceManager.GetString("Errors_StoreHlp2", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Backup completed successfully.
    '''</summary>
    Friend ReadOnly Property Errors_StoreHlp3() As String
        Get
            Return ResourceManager.GetString("Errors_StoreHlp3", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up the localized string Errors_StoreHlp4.
    '''</summary>
    Friend ReadOnly Property Errors_StoreHlp4() As String
        Get
            Return ResourceManager.GetString("Errors_StoreHlp4", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up the localized string Errors_StoreHlp5.
    '''</summary>
    Friend ReadOnly Property Errors_StoreHlp5() As String
        Get
            Return ResourceManager.GetString("Errors_StoreHlp5", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to But, because of the new features...
    '''</summary>
    Friend ReadOnly Property Errors_StoreHlp6() As String
        Get
            Return ResourceManager.GetString("Errors_StoreHlp6", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to This backup is no longer supported. Please move on to PST Backup 2011..
    '''</summary>
    Friend ReadOnly Property Errors_StoreHlp7() As String
        Get
            Return ResourceManager.GetString("Errors_StoreHlp7", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to for an affordable price which will work for you.
    '''</summary>
    Friend ReadOnly Property Errors_StoreHlp8() As String
        Get
            Return ResourceManager.GetString("Errors_StoreHlp8", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Stat status changed to &apos;finished&apos;, but was expecting &apos;running&apos;.
    '''</summary>
    Friend ReadOnly Property Errors_StoreHlp9() As String
        Get
            ' The &apos; in the summary is XML escaping in the doc comment; the returned text has
            ' plain apostrophes.
            Return ResourceManager.GetString("Errors_StoreHlp9", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Store is not available.
    '''</summary>
    Friend ReadOnly Property Errors_StoreNotAvail() As String
        Get
            Return ResourceManager.GetString("Errors_StoreNotAvail", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Sync deleted folder failed.
    '''</summary>
    Friend ReadOnly Property Errors_SyncDeletedFolderFailed() As String
        Get
            Return ResourceManager.GetString("Errors_SyncDeletedFolderFailed", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Backup already is started ( there is a backup process in progress ).
    '''</summary>
    Friend ReadOnly Property Errors_SyncEnded1() As String
        Get
            Return ResourceManager.GetString("Errors_SyncEnded1", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Backup stopped by user.
    '''</summary>
    Friend ReadOnly Property Errors_SyncEnded2() As String
        Get
            Return ResourceManager.GetString("Errors_SyncEnded2", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Error trying to read from Registry.
    '''</summary>
    Friend ReadOnly Property Errors_SyncEnded3() As String
        Get
            Return ResourceManager.GetString("Errors_SyncEnded3", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to No internet connection.
    '''</summary>
    Friend ReadOnly Property Errors_SyncEnded4() As String
        Get
            Return ResourceManager.GetString("Errors_SyncEnded4", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to ----------------------------------------.
    '''</summary>
    Friend ReadOnly Property Errors_Seperator() As String
        Get
            Return ResourceManager.GetString("Errors_Seperator", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Sync started....
    '''</summary>
    Friend ReadOnly Property Errors_SyncStarted() As String
        Get
            Return ResourceManager.GetString("Errors_SyncStarted", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Unable to start sync process ( you can check log file for details )!.
    '''</summary>
    Friend ReadOnly Property Errors_UnableToStartSync() As String
        Get
            Return ResourceManager.GetString("Errors_UnableToStartSync", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to About.
    '''</summary>
    Friend ReadOnly Property FormMain_AboutMenuItemText() As String
        Get
            Return ResourceManager.GetString("FormMain_AboutMenuItemText", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to About Enterprise.
    '''</summary>
    Friend ReadOnly Property FormMain_AboutMenuItemTextEnterprise() As String
        Get
            Return ResourceManager.GetString("FormMain_AboutMenuItemTextEnterprise", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Folder list.
    '''</summary>
    Friend ReadOnly Property FormOutlookFolderList_lblTitleText() As String
        Get
            Return ResourceManager.GetString("FormOutlookFolderList_lblTitleText", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Activate..
    '''</summary>
    Friend ReadOnly Property FormSettings_ActivateHyperlink() As String
        Get
            Return ResourceManager.GetString("FormSettings_ActivateHyperlink", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Click here to enter path manually..
    '''</summary>
    Friend ReadOnly Property FormSettings_DestinationPathClickHereToEnterPath() As String
        Get
            Return ResourceManager.GetString("FormSettings_DestinationPathClickHereToEnterPath", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Browse for file path and confirm dialog by clicking on &apos;Save&apos; button who should appear in that dialog..
    '''</summary>
    Friend ReadOnly Property FormSettings_DestinationPathDialogDescription() As String
        Get
            Return ResourceManager.GetString("FormSettings_DestinationPathDialogDescription", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Click here to change backup path..
    '''</summary>
    Friend ReadOnly Property FormSettings_LocationClickText() As String
        Get
            Return ResourceManager.GetString("FormSettings_LocationClickText", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to More info.
    '''</summary>
    Friend ReadOnly Property FormSettings_MoreInfoText() As String
        Get
            Return ResourceManager.GetString("FormSettings_MoreInfoText", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to No last time conversion.
    '''</summary>
    Friend ReadOnly Property FormSettings_NoLastConversionTime() As String
        Get
            Return ResourceManager.GetString("FormSettings_NoLastConversionTime", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to No next time conversion.
    '''</summary>
    Friend ReadOnly Property FormSettings_NoNextConversionTime() As String
        Get
            Return ResourceManager.GetString("FormSettings_NoNextConversionTime", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Personal backup, stored locally.
    '''</summary>
    Friend ReadOnly Property FormSettings_Title() As String
        Get
            Return ResourceManager.GetString("FormSettings_Title", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Enterprise backup, stored online.
    '''</summary>
    Friend ReadOnly Property FormSettings_TitleEnterprise() As String
        Get
            Return ResourceManager.GetString("FormSettings_TitleEnterprise", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to List of folders in.
    '''</summary>
    Friend ReadOnly Property Other_FoldersListIn() As String
        Get
            Return ResourceManager.GetString("Other_FoldersListIn", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Custom....
    '''</summary>
    Friend ReadOnly Property Schedule_CustomItem() As String
        Get
            Return ResourceManager.GetString("Schedule_CustomItem", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to every day.
    '''</summary>
    Friend ReadOnly Property Schedule_SyncIntervalDay() As String
        Get
            Return ResourceManager.GetString("Schedule_SyncIntervalDay", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to every {0} days.
    '''</summary>
    Friend ReadOnly Property Schedule_SyncIntervalDays() As String
        Get
            ' Takes one count argument. Example: String.Format(text, 3) gives "every 3 days".
            Return ResourceManager.GetString("Schedule_SyncIntervalDays", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to every hour.
    '''</summary>
    Friend ReadOnly Property Schedule_SyncIntervalHour() As String
        Get
            Return ResourceManager.GetString("Schedule_SyncIntervalHour", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to every {0} hours.
    '''</summary>
    Friend ReadOnly Property Schedule_SyncIntervalHours() As String
        Get
            ' Takes one count argument. Example: String.Format(text, 6) gives "every 6 hours".
            Return ResourceManager.GetString("Schedule_SyncIntervalHours", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Manual.
    '''</summary>
    Friend ReadOnly Property Schedule_SyncIntervalManual() As String
        Get
            Return ResourceManager.GetString("Schedule_SyncIntervalManual", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to every week.
    '''</summary>
    Friend ReadOnly Property Schedule_SyncIntervalWeek() As String
        Get
            Return ResourceManager.GetString("Schedule_SyncIntervalWeek", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to To proceed with the smooth operation of the backup system we will re-enable free backup message once you close this message.
    '''</summary>
    Friend ReadOnly Property Warnings_AdCloseClick() As String
        Get
            Return ResourceManager.GetString("Warnings_AdCloseClick", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Outlook emailing capabilities are not enabled in Outlook backup program. To enable mailing you need to set this program as a Default mail client. Do you want to set this program as Default mail client?.
    '''</summary>
    Friend ReadOnly Property Warnings_ShowExchangeMessage() As String
        Get
            Return ResourceManager.GetString("Warnings_ShowExchangeMessage", resourceCulture)
        End Get
    End Property

    '''<summary>
    '''  Looks up a localized string similar to Exchange mail services disabled.
    '''</summary>
    Friend ReadOnly Property Warnings_ShowExchangeMessageCaption() As String
        Get
            Return ResourceManager.GetString("Warnings_ShowExchangeMessageCaption", resourceCulture)
        End Get
    End Property

End Class
