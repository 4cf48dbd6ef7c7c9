// Stand-in for the maker's JaldaRel.Helpers library: time formats, the registry, the system's
// version and a one-way encryption of the activation code.
using System;
using System.Globalization;
using System.Security.Cryptography;
using System.Text;
using Microsoft.Win32;

namespace JaldaRel.Helpers {
    public static class SystemTime {
        public enum TimeFormat {
            HHmm
        }

        public static string GetSystemTimeFormat(TimeFormat format) {
            return CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern;
        }

        /// <summary>
        /// "1300" gives today at 13:00.
        /// </summary>
        public static DateTime ParseMilitaryTime(string militaryTime) {
            return DateTime.Today.Add(TimeSpan.ParseExact(militaryTime, "hhmm", CultureInfo.InvariantCulture));
        }

        /// <summary>
        /// "13:00" (or "1:00 PM") gives "1300".
        /// </summary>
        public static string ToMilitaryStringTime(string time) {
            return DateTime.Parse(time).ToString("HHmm", CultureInfo.InvariantCulture);
        }
    }

    public static class RegistryHelper {
        /// <summary>
        /// Reads a value of the current user's (hive 1) or the machine's registry; True when it
        /// exists.
        /// </summary>
        public static bool ReadRegistryValue<T>(int hive, string keyName, string valueName, ref T value) {
            using (var key = (hive == 1 ? Registry.CurrentUser : Registry.LocalMachine).OpenSubKey(keyName)) {
                var stored = key?.GetValue(valueName);
                if (stored == null) return false;
                value = (T)Convert.ChangeType(stored, typeof(T), CultureInfo.InvariantCulture);
                return true;
            }
        }
    }

    public static class ClientSystem {
        public static bool IsWinVistaOrHigher {
            get { return Environment.OSVersion.Platform == PlatformID.Win32NT && Environment.OSVersion.Version.Major >= 6; }
        }
    }

    public static class FTEncryption {
        /// <summary>
        /// One-way: the SHA-256 of the code as hexadecimal text.
        /// </summary>
        public static string EncryptActCode(string activationCode) {
            using (var sha = SHA256.Create()) {
                return BitConverter.ToString(sha.ComputeHash(Encoding.UTF8.GetBytes(activationCode))).Replace("-", string.Empty);
            }
        }
    }
}
