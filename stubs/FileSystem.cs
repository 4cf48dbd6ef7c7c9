// Stand-in for the maker's JaldaRel.FileSystem library: path checks.
using System;
using System.IO;

namespace JaldaRel.FileSystem {
    public static class PathHelper {
        public enum PathErrors {
            NoError,
            FolderNotSet,
            FolderNotFound,
            CreateSubfolders
        }

        public static bool ValidatePath(string path) {
            return !string.IsNullOrEmpty(path) && path.IndexOfAny(Path.GetInvalidPathChars()) < 0 && Path.IsPathRooted(path);
        }

        public static bool DirectoryExists(string path, ref PathErrors pathError) {
            pathError = string.IsNullOrEmpty(path) ? PathErrors.FolderNotSet : Directory.Exists(path) ? PathErrors.NoError : PathErrors.FolderNotFound;
            return pathError == PathErrors.NoError;
        }
    }

    public class FTDiskSpaceException : Exception {
        public FTDiskSpaceException(string message)
            : base(message) {
        }
    }
}
