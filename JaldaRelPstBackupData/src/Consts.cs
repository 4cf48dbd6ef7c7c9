/*
 * Shared constants: MAPI error values, Outlook process and COM names, list and truncation symbols,
 * and fixed progress-bar positions.
 */
namespace JaldaRel.PstBackup.Data {
    public class Consts {
        public const int MAPIENOTFOUND = -2147221233;

        /// <summary>
        /// These MAPI errors are held as text names, unlike the integer code above.
        /// </summary>
        public const string MapiENotEnoughDisk = "MAPI_E_NOT_ENOUGH_DISK";
        public const string MapiEFailOneProvider = "MAPI_E_FAILONEPROVIDER";
        public const string MapiENoAccess = "MAPI_E_NO_ACCESS";

        public const int BalloonTimeout = 1;

        public const string OutlookProcessName = "Outlook";
        public const string OutlookObjectName = "Outlook.Application";
        public const string OutlookObjectNameSpace = "MAPI";

        /// <summary>
        /// Joins several source file names into one string, so "a.ost;b.ost" splits into two names.
        /// </summary>
        public const string SourceFilesNamesListSplitSymbol = ";";
        public const string TruncatedStringStartSymbol = "..";


        public const string OstToPstProductName = "Ost2";


        /// <summary>
        /// The value "*" stands for every file when OSTs are chosen in admin mode.
        /// </summary>
        public const string OstToConvertAdminModeAllFiles = "*";


        /// <summary>
        /// The progress positions rise in the order 5, 7, 12, 75 and 97, so each later stage of a
        /// sync draws further along the bar.
        /// </summary>
        public const int PrgBarReadDataBeforeSync = 5;
        public const int PrgBarLoadItemsBeforeSynctValue = 7;
        public const int PrgBarSyncStartValue = 12;
        public const int PrgBarSyncEndValue = 75;
        public const int PrgBarSyncApllyEndValue = 97;
        public const int PrgBarEmptyDirectoryItemsEquivalent = 10;
        public const int PrgFileNameMaxLength = 41;
    }
}
