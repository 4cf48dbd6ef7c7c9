/*
 * Enumerations for setting keys, activation state and errors, sync outcomes, notification-panel
 * errors and Outlook data-file types, grouped as nested types of one class.
 */
namespace JaldaRel.PstBackup.Data {
    public class Enums {
        public enum OstToPstSettings {
            DestinationPath,
            OSTToConvert,
            SyncInterval,
            SyncIntervalMinutes,
            ActivationCode,
            DetailLogPath,
            ServerLogPath,
            StartWithWindows,
            HideGUI,
            DestinationFolderCheckInterval,
            DestinationFolderCheck,
            SyncStartTime,
            FailuresLimit,
            AdminEmail,
            DelayWhenStartedWithWindows,
            SkipNonLocalPSTs,
            PasswordMode,
            SkipFolders,
            DeleteDeletedItems,
            DeleteDeletedFolders,
            DeleteDeletedPSTFiles,
            CreateDestinationPath,
            CreatePST,
            TruncateLogsWhenExceed,
            TruncateLogsTo,
            SyncCustomForms,
            SyncPrivateItems,
            SyncInLastMonths,
            SyncInLastMonthsCalendar,
            SyncInLastMonthsTasks,
            SyncInLastMonthsJournal,
            SyncInLastMonthsMails,
            ClientID,
            ConvertingExtension,
            OpenNonCachedProfiles,
            DeleteSharedProfiles
        }


        public enum ActivationStatus {
            Activated,
            Trial,
            TrialExpired,
            ActivatedUpgradable,
            Disabled
        }

        /// <summary>
        /// Values are explicit and not in declaration order, so an integer maps by value: -5 gives
        /// TrialExpired although it is declared last, and -100 gives NotInitializedError.
        /// </summary>
        public enum ActivationErrorStatus {
            OperationOK = 0,
            ActivationSuccessful = 1,
            NoConnection = -1,
            WrongActivationCode = -2,
            AlreadyActivated = -3,
            ActivationLimitExceeded = -4,
            NotInitializedError = -100,
            TrialEnabled = 2,
            TrialExpired = -5
        }

        /// <summary>
        /// Members take implicit values 0 to 9, so default(FtSyncStatus) is SyncComplete. This is
        /// why ConvertResult sets SyncFailed explicitly when no status is given.
        /// </summary>
        public enum FtSyncStatus {
            SyncComplete,
            SyncStarted,
            SyncStopped,
            SyncFailed,
            SyncStartFailed,
            DestinationNotAvailable,
            SourceNotAvailable,
            NoFiles,
            CanceledByUser,
            SubActionSucceed
        }

        /// <summary>
        /// Resolved is 0, so an unset value of this type reads as Resolved.
        /// </summary>
        public enum OstToPstNotifyPanelError {
            Resolved,
            NoOstFileSelected,
            DestinationNotAvailable,
            OstNotFound,
            FilesNotConnected,
            NoSourceFile,
            Other,
            ConversionStartFailed
        }

        /// <summary>
        /// Unknown is 0, so an unset file type is Unknown rather than Pst or Ost.
        /// </summary>
        public enum OutlookFileType {
            Unknown,
            Pst,
            Ost
        }
    }
}
