// Stand-in for the maker's JaldaRel.Utils library: keeps a store file's times while it is open.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;

namespace JaldaRel.Utils {
    public static class FileTimeUtils {
        private static readonly Dictionary<string, DateTime[]> KeptTimes = new Dictionary<string, DateTime[]>();

        public static void KeepFileTimes(string path) {
            KeptTimes[path] = new[] { File.GetLastWriteTimeUtc(path), File.GetLastAccessTimeUtc(path) };
        }

        public static void RestoreFileTimes(string path) {
            DateTime[] times;
            if (!KeptTimes.TryGetValue(path, out times)) return;
            File.SetLastWriteTimeUtc(path, times[0]);
            File.SetLastAccessTimeUtc(path, times[1]);
        }

        public static string GetFileTimeHash(string path) {
            return File.GetLastWriteTimeUtc(path).Ticks.ToString("x", CultureInfo.InvariantCulture);
        }

        public static void ClearFileTimes() {
            KeptTimes.Clear();
        }
    }
}
