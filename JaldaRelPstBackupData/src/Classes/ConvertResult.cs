/*
 * Carries the outcome of a conversion: a sync status that is fixed when the object is built, plus
 * a settable list of file names.
 */
using System.Collections;

namespace JaldaRel.PstBackup.Data.Classes {
    public class ConvertResult {
        private readonly Enums.FtSyncStatus status;


        /// <summary>
        /// With no status given, the result starts as SyncFailed, so only an explicit status
        /// reports success.
        /// </summary>
        public ConvertResult() {
            status = Enums.FtSyncStatus.SyncFailed;
        }


        public ConvertResult(Enums.FtSyncStatus syncStatus) {
            status = syncStatus;
        }

        public Enums.FtSyncStatus SyncStatus {
            get { return status; }
        }

        public ArrayList FileNamesList { get; set; }
    }
}
