// Stand-in for the Redemption library (MAPI), over a stand-in Outlook: a store (.ost or .pst) is
// one XML file of nested <folder name id> elements holding <item id subject class modified>
// elements; the mail profile is a text file with one store path a line (OutlookProfile).
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml;
using System.Xml.Linq;

namespace Redemption {
    /// <summary>
    /// The mail profile: its file is named by the OUTLOOK_PROFILE environment variable, else
    /// Outlook\Profile.txt under the user's application data. A relative store path is relative to
    /// the profile file.
    /// </summary>
    internal static class OutlookProfile {
        private static string FileName {
            get {
                return Environment.GetEnvironmentVariable("OUTLOOK_PROFILE")
                       ?? Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Outlook", "Profile.txt");
            }
        }

        internal static List<string> StorePaths() {
            if (!File.Exists(FileName)) return new List<string>();
            return File.ReadAllLines(FileName).Where(l => l.Trim().Length > 0)
                .Select(l => Path.GetFullPath(Path.Combine(Path.GetDirectoryName(Path.GetFullPath(FileName)), l.Trim()))).ToList();
        }

        internal static void Add(string storePath) {
            storePath = Path.GetFullPath(storePath);
            if (StorePaths().Contains(storePath)) return;
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(FileName)));
            File.AppendAllText(FileName, storePath + Environment.NewLine);
        }
    }

    public class RDOSession {
        public RDOStores Stores { get; private set; }

        /// <summary>
        /// Logon here opens no MAPI session and takes no profile name or other arguments, unlike
        /// Redemption, which logs on to a mail profile; here it only builds the list of stores
        /// named in the profile file, and Logoff only drops that list.
        /// </summary>
        public void Logon() {
            Stores = new RDOStores();
        }

        public void Logoff() {
            Stores = null;
        }
    }

    /// <summary>
    /// The profile's stores whose files exist.
    /// </summary>
    public class RDOStores : IEnumerable<RDOStore> {
        /// <summary>
        /// Adds the file to the profile; a missing file becomes an empty store.
        /// </summary>
        public RDOStore AddPSTStore(string path) {
            if (!File.Exists(path)) RDOStore.Create(path, Path.GetFileNameWithoutExtension(path));
            OutlookProfile.Add(path);
            return RDOStore.Open(path);
        }

        public IEnumerator<RDOStore> GetEnumerator() {
            return OutlookProfile.StorePaths().Where(File.Exists).Select(RDOStore.Open).GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator() {
            return GetEnumerator();
        }
    }

    public class RDOStore {
        private readonly XDocument _document;

        private RDOStore(string path, XDocument document) {
            FilePath = path;
            _document = document;
        }

        public string FilePath { get; }

        public string Name {
            get { return (string)_document.Root.Attribute("name"); }
        }

        public RDOFolder2 IPMRootFolder {
            get { return new RDOFolder2(this, _document.Root); }
        }

        public static RDOStore Open(string path) {
            return new RDOStore(path, XDocument.Load(path));
        }

        public static RDOStore Create(string path, string name) {
            var store = new RDOStore(path, new XDocument(NewElement("folder", new XAttribute("name", name))));
            store.Save();
            return store;
        }

        /// <summary>
        /// A folder entry id that no folder of the store has gives null in this stub, unlike
        /// Redemption, which raises an error.
        /// </summary>
        public RDOFolder2 GetFolderFromID(string entryId) {
            return _document.Descendants("folder").Where(f => (string)f.Attribute("id") == entryId).Select(f => new RDOFolder2(this, f)).FirstOrDefault();
        }

        /// <summary>
        /// An item entry id that no item of the store has gives null in this stub, unlike
        /// Redemption, which raises an error.
        /// </summary>
        public RDOMail GetMessageFromID(string entryId) {
            return _document.Descendants("item").Where(i => (string)i.Attribute("id") == entryId).Select(i => new RDOMail(this, i)).FirstOrDefault();
        }

        internal static XElement NewElement(string kind, params object[] content) {
            return new XElement(kind, new XAttribute("id", Guid.NewGuid().ToString("N")), content);
        }

        internal void Save() {
            _document.Save(FilePath);
        }
    }

    public class RDOFolder {
        internal readonly RDOStore Store;
        internal readonly XElement Element;

        internal RDOFolder(RDOStore store, XElement element) {
            Store = store;
            Element = element;
        }

        public string Name {
            get { return (string)Element.Attribute("name"); }
        }

        public string EntryID {
            get { return (string)Element.Attribute("id"); }
        }

        public RDOFolder2 Parent {
            get { return Element.Parent == null ? null : new RDOFolder2(Store, Element.Parent); }
        }

        public RDOFolders Folders {
            get { return new RDOFolders(this); }
        }

        public RDOItems Items {
            get { return new RDOItems(this); }
        }
    }

    public class RDOFolder2 : RDOFolder {
        internal RDOFolder2(RDOStore store, XElement element)
            : base(store, element) {
        }

        /// <summary>
        /// Like \\Mailbox\Inbox.
        /// </summary>
        public string FolderPath {
            get { return (Parent == null ? "\\" : Parent.FolderPath) + "\\" + Name; }
        }
    }

    public class RDOFolders : IEnumerable<RDOFolder> {
        private readonly RDOFolder _parent;

        internal RDOFolders(RDOFolder parent) {
            _parent = parent;
        }

        public RDOFolder2 Add(string name) {
            var element = RDOStore.NewElement("folder", new XAttribute("name", name));
            _parent.Element.Add(element);
            _parent.Store.Save();
            return new RDOFolder2(_parent.Store, element);
        }

        public IEnumerator<RDOFolder> GetEnumerator() {
            return _parent.Element.Elements("folder").Select(f => (RDOFolder)new RDOFolder2(_parent.Store, f)).ToList().GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator() {
            return GetEnumerator();
        }
    }

    public class RDOItems : IEnumerable<RDOMail> {
        private readonly RDOFolder _parent;

        internal RDOItems(RDOFolder parent) {
            _parent = parent;
        }

        public IEnumerator<RDOMail> GetEnumerator() {
            return _parent.Element.Elements("item").Select(i => new RDOMail(_parent.Store, i)).ToList().GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator() {
            return GetEnumerator();
        }
    }

    public class RDOMail {
        private readonly RDOStore _store;
        private readonly XElement _element;

        internal RDOMail(RDOStore store, XElement element) {
            _store = store;
            _element = element;
        }

        public string EntryID {
            get { return (string)_element.Attribute("id"); }
        }

        public string Subject {
            get { return (string)_element.Attribute("subject"); }
        }

        public string MessageClass {
            get { return (string)_element.Attribute("class"); }
        }

        public DateTime LastModificationTime {
            get { return XmlConvert.ToDateTime((string)_element.Attribute("modified"), XmlDateTimeSerializationMode.RoundtripKind); }
        }

        /// <summary>
        /// Copies the item, under a new entry id, into the folder and gives the copy.
        /// </summary>
        public RDOMail CopyTo(RDOFolder folder) {
            var copy = RDOStore.NewElement("item", _element.Attributes().Where(a => a.Name != "id"));
            folder.Element.Add(copy);
            folder.Store.Save();
            return new RDOMail(folder.Store, copy);
        }

        public void Delete() {
            _element.Remove();
            _store.Save();
        }
    }
}
