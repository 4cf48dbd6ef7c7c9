// Stand-in for the maker's JaldaRel.StoreProvider library: the profile's stores and the pairs of
// source .ost and backup .pst stores, over the Redemption stand-in.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using JaldaRel.Database;
using JaldaRel.Log;
using JaldaRel.PstBackup.Data;
using JaldaRel.Utils;
using Redemption;

namespace JaldaRel.StoreProvider {
    public class FTStoreAgent : IDisposable {
        public class PstStore {
            public string Path { get; set; }
            public string Name { get; set; }
        }

        private readonly FTSyncErrors _syncErrors = new FTSyncErrors();

        public FTStoreAgent() {
        }

        public FTStoreAgent(FTSyncErrors syncErrors, bool savePassword, bool skipPassworded, string productShortName, bool allFiltersOff, string appPassword) {
            _syncErrors = syncErrors;
        }

        public void Dispose() {
        }

        /// <summary>
        /// The profile's stores; skipNonLocalPst leaves out those on network paths.
        /// </summary>
        public List<PstStore> GetPSTProfileStores(bool skipNonLocalPst) {
            return new RDOStores().Where(s => !(skipNonLocalPst && s.FilePath.StartsWith(@"\\")))
                .Select(s => new PstStore { Path = s.FilePath, Name = s.Name }).ToList();
        }

        /// <summary>
        /// Pairs each chosen .ost of the profile ("*": all) with rightPath\name.pst, made when
        /// missing. Chosen files that are not in the profile or not on disk are given back in
        /// notFoundSourceFiles.
        /// </summary>
        public Dictionary<Guid, FTSyncBEStore> GetBEProfileStores(string rightPath, bool openNonCached, StringCollection sourceFiles, bool skipPassworded, bool deleteShared, ref string notFoundSourceFiles, ref ArrayList createdFileNames) {
            var stores = new Dictionary<Guid, FTSyncBEStore>();
            var profile = OutlookProfile.StorePaths();
            var chosen = sourceFiles.Contains(Consts.OstToConvertAdminModeAllFiles)
                ? profile.Where(p => p.EndsWith(".ost", StringComparison.OrdinalIgnoreCase)).ToList()
                : sourceFiles.Cast<string>().ToList();
            var notFound = new List<string>();
            foreach (var ostPath in chosen) {
                if (!profile.Contains(ostPath) || !File.Exists(ostPath)) {
                    notFound.Add(ostPath);
                    continue;
                }
                try {
                    FileTimeUtils.KeepFileTimes(ostPath);
                    var left = RDOStore.Open(ostPath);
                    var pstPath = Path.Combine(rightPath, Path.GetFileNameWithoutExtension(ostPath) + ".pst");
                    var existed = File.Exists(pstPath);
                    if (!existed) {
                        RDOStore.Create(pstPath, left.Name);
                        createdFileNames.Add(pstPath);
                    }
                    var unchanged = existed && FileTimeUtils.GetFileTimeHash(ostPath) == FTDbProvider.GetStoreHash(ostPath);
                    stores.Add(Guid.NewGuid(), new FTSyncBEStore(ostPath, left, RDOStore.Open(pstPath), unchanged));
                } catch (Exception ex) {
                    _syncErrors.Add(ostPath + ": " + ex.Message);
                    FTLog.Error(ex.Message);
                }
            }
            notFoundSourceFiles = string.Join(Consts.SourceFilesNamesListSplitSymbol, notFound);
            return stores;
        }
    }

    /// <summary>
    /// A source .ost store (left) open with its backup .pst store (right).
    /// </summary>
    public class FTSyncBEStore {
        public FTSyncBEStore(string leftStorePath, RDOStore leftStore, RDOStore rightStore, bool nothingChanged) {
            LeftStorePath = leftStorePath;
            LeftStore = leftStore;
            RightStore = rightStore;
            NothingChanged = nothingChanged;
        }

        public string LeftStorePath { get; }
        public RDOStore LeftStore { get; private set; }
        public RDOStore RightStore { get; private set; }
        public bool NothingChanged { get; }

        public void Release() {
            LeftStore = null;
            RightStore = null;
        }
    }
}
