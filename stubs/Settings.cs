// Stand-in for the maker's JaldaRel.SettingsProvider.Settings library. The names, types and
// defaults of the settings come from FTSettings.txt beside the program; the user's values are kept
// in UserSettings.txt in the settings folder, one setting a line, its name and values split by tabs.
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Globalization;
using System.IO;
using System.Linq;

namespace JaldaRel.SettingsProvider.Settings {
    public class FTSetting {
        private object _value;

        public FTSetting(string type, string text) {
            Type = type;
            DefaultValue = Parse(type, text);
            _value = Parse(type, text);
            IsDefault = true;
        }

        public string Type { get; }
        public object DefaultValue { get; }
        public bool IsDefault { get; set; }
        public bool IsUserModified { get; set; }

        public object Value {
            get { return _value; }
            set {
                _value = value;
                IsDefault = false;
            }
        }

        internal static object Parse(string type, string text) {
            switch (type) {
                case "Integer": return int.Parse(text, CultureInfo.InvariantCulture);
                case "Boolean": return bool.Parse(text);
                case "StringCollection":
                    var list = new StringCollection();
                    list.AddRange(text.Split(new[] { '\t' }, StringSplitOptions.RemoveEmptyEntries));
                    return list;
                default: return text;
            }
        }

        internal string Format() {
            var list = _value as StringCollection;
            return list != null ? string.Join("\t", list.Cast<string>()) : Convert.ToString(_value, CultureInfo.InvariantCulture);
        }
    }

    public class FTSettingsProvider {
        private readonly string _userFile;

        public FTSettingsProvider(string settingsFolder) {
            _userFile = Path.Combine(settingsFolder, "UserSettings.txt");
            foreach (var line in File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FTSettings.txt"))) {
                if (line.Length == 0 || line.StartsWith("#")) continue;
                var parts = line.Split(new[] { '\t' }, 3);
                Items[parts[0]] = new FTSetting(parts[1], parts.Length > 2 ? parts[2] : string.Empty);
            }
            if (!File.Exists(_userFile)) return;
            foreach (var line in File.ReadAllLines(_userFile)) {
                var parts = line.Split(new[] { '\t' }, 2);
                FTSetting setting;
                if (Items.TryGetValue(parts[0], out setting)) setting.Value = FTSetting.Parse(setting.Type, parts.Length > 1 ? parts[1] : string.Empty);
            }
        }

        public Dictionary<string, FTSetting> Items { get; } = new Dictionary<string, FTSetting>();

        public FTSetting this[string name] {
            get { return Items[name]; }
        }

        /// <summary>
        /// True when no folder is set to be skipped.
        /// </summary>
        public bool AllFiltersOff {
            get { return ((StringCollection)this["SkipFolders"].Value).Count == 0; }
        }

        public void Save() {
            Directory.CreateDirectory(Path.GetDirectoryName(_userFile));
            File.WriteAllLines(_userFile, Items.Where(i => !i.Value.IsDefault || i.Value.IsUserModified).Select(i => i.Key + "\t" + i.Value.Format()));
        }
    }

    /// <summary>
    /// Reads the SkipFolders setting: each entry is a store path, a backslash and the path of a
    /// folder of that store.
    /// </summary>
    public class FolderFilterManager {
        private readonly StringCollection _skipFolders;

        public FolderFilterManager(string settingsFolder) {
            _skipFolders = (StringCollection)new FTSettingsProvider(settingsFolder)["SkipFolders"].Value;
        }

        public bool IsFilterOn(string storePath) {
            return _skipFolders.Cast<string>().Any(f => f.StartsWith(storePath + "\\", StringComparison.OrdinalIgnoreCase));
        }
    }
}
