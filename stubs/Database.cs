// Stand-in for the maker's JaldaRel.Database library: one plain text file, FTDb.txt, instead of a
// database. Each change is appended as a line: "H" store path and hash; "P" backup folder, source
// item, backup item and the source item's time of an item pair; "D" backup folder and source item
// of a removed pair. Reading the lines in order gives the state.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;

namespace JaldaRel.Database {
    public static class FTDbProvider {
        public class ItemPair {
            public string FolderEntryID;
            public string LeftEntryID;
            public string RightEntryID;
            public DateTime LeftLastModified;
        }

        private static readonly object DbLock = new object();
        private static Dictionary<string, string> _storeHashes;
        private static Dictionary<string, ItemPair> _pairs;

        public static string FileName {
            get { return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "braveBex", "FTDb.txt"); }
        }

        public static void SetStoreHash(string storePath, string hash) {
            Append("H", storePath, hash);
        }

        public static string GetStoreHash(string storePath) {
            lock (DbLock) {
                string hash;
                Load();
                return _storeHashes.TryGetValue(storePath, out hash) ? hash : null;
            }
        }

        public static void SetPair(string rightFolderEntryId, string leftEntryId, string rightEntryId, DateTime leftLastModified) {
            Append("P", rightFolderEntryId, leftEntryId, rightEntryId, leftLastModified.Ticks.ToString(CultureInfo.InvariantCulture));
        }

        public static void RemovePair(string rightFolderEntryId, string leftEntryId) {
            Append("D", rightFolderEntryId, leftEntryId);
        }

        /// <summary>
        /// The pairs of one folder of a backup store, by the entry id of the source item.
        /// </summary>
        public static Dictionary<string, ItemPair> GetPairs(string rightFolderEntryId) {
            lock (DbLock) {
                Load();
                return _pairs.Values.Where(p => p.FolderEntryID == rightFolderEntryId).ToDictionary(p => p.LeftEntryID);
            }
        }

        private static void Append(params string[] fields) {
            lock (DbLock) {
                Load();
                Apply(fields);
                Directory.CreateDirectory(Path.GetDirectoryName(FileName));
                File.AppendAllText(FileName, string.Join("\t", fields) + Environment.NewLine);
            }
        }

        private static void Load() {
            if (_pairs != null) return;
            _storeHashes = new Dictionary<string, string>();
            _pairs = new Dictionary<string, ItemPair>();
            if (!File.Exists(FileName)) return;
            foreach (var line in File.ReadAllLines(FileName)) Apply(line.Split('\t'));
        }

        private static void Apply(string[] fields) {
            switch (fields[0]) {
                case "H":
                    _storeHashes[fields[1]] = fields[2];
                    break;
                case "P":
                    _pairs[fields[1] + "\t" + fields[2]] = new ItemPair { FolderEntryID = fields[1], LeftEntryID = fields[2], RightEntryID = fields[3], LeftLastModified = new DateTime(long.Parse(fields[4], CultureInfo.InvariantCulture)) };
                    break;
                case "D":
                    _pairs.Remove(fields[1] + "\t" + fields[2]);
                    break;
            }
        }
    }
}
