// Stand-in for the maker's JaldaRel.Log library: plain text log files on this machine. The server
// listener writes to a local file too; nothing leaves the machine.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace JaldaRel.Log {
    public static class FTLog {
        private static readonly object WriteLock = new object();
        private static string _logFile;
        private static string _debugFile;
        private static string _serverFile;

        public static string LogFolder { get; private set; }
        public static int ErrorCount { get; set; }

        public static void Configure(string logFolder, string logName) {
            Directory.CreateDirectory(logFolder);
            LogFolder = logFolder;
            _logFile = Path.Combine(logFolder, logName + ".log");
        }

        public static void ConfigureDebug(string logFolder) {
            Directory.CreateDirectory(logFolder);
            _debugFile = Path.Combine(logFolder, "Debug.log");
        }

        public static void ConfigureServerListener(string clientId, string productShortName, bool append) {
            if (LogFolder != null) _serverFile = Path.Combine(LogFolder, productShortName + "_Server.log");
        }

        public static void Error(string message) {
            ErrorCount++;
            Write(_logFile, "ERROR", message);
        }

        public static void Information(string message) {
            Write(_logFile, "INFO", message);
        }

        public static void Debug(string message) {
            Write(_debugFile, "DEBUG", message);
        }

        public static void ServerError(string message, string clientId, bool scheduledSync) {
            Write(_serverFile, "ERROR", clientId + " " + (scheduledSync ? "scheduled" : "manual") + ": " + message);
        }

        /// <summary>
        /// Keeps the newest .log files of the folder while they stay within maxSize bytes and
        /// maxFiles files, and deletes the others.
        /// </summary>
        public static void TruncateLogs(string folder, long maxSize, int maxFiles) {
            if (!Directory.Exists(folder)) return;
            long size = 0;
            int count = 0;
            foreach (var file in new DirectoryInfo(folder).GetFiles("*.log").OrderByDescending(f => f.LastWriteTimeUtc)) {
                size += file.Length;
                if (++count > maxFiles || size > maxSize) file.Delete();
            }
        }

        private static void Write(string file, string level, string message) {
            if (file == null) return;
            lock (WriteLock) {
                File.AppendAllText(file, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " " + level + " " + message + Environment.NewLine);
            }
        }
    }

    /// <summary>
    /// The errors of one backup run.
    /// </summary>
    public class FTSyncErrors : List<string> {
    }
}
