// Stand-in for Outlook's interop assembly (Microsoft.Office.Interop.Outlook). Outlook is the host
// program and is not rebuilt: this plain stand-in shows the profile's stores (see Redemption.cs)
// as folders and keeps an explorer that is only remembered, not drawn.
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Redemption;

namespace Microsoft.Office.Interop.Outlook {
    public enum OlDefaultFolders {
        olFolderDeletedItems = 3,
        olFolderInbox = 6
    }

    public class Application {
        public Explorer ActiveExplorer { get; internal set; }

        public NameSpace GetNamespace(string type) {
            return new NameSpace(this);
        }
    }

    public class NameSpace {
        private readonly Application _application;

        internal NameSpace(Application application) {
            _application = application;
        }

        /// <summary>
        /// The top folders of the profile's stores.
        /// </summary>
        public Folders Folders {
            get { return new Folders(new RDOStores().Select(s => new Folder(_application, s.IPMRootFolder))); }
        }

        /// <summary>
        /// The folder of that kind, by its usual name, in the profile's first store.
        /// </summary>
        public MAPIFolder GetDefaultFolder(OlDefaultFolders folderType) {
            var name = folderType == OlDefaultFolders.olFolderInbox ? "Inbox" : "Deleted Items";
            return Folders.Cast<MAPIFolder>().First().Folders.Cast<MAPIFolder>().First(f => f.Name == name);
        }
    }

    public class Explorer {
        public MAPIFolder CurrentFolder { get; set; }

        /// <summary>
        /// Nothing is drawn, so there is nothing to bring to the front.
        /// </summary>
        public void Activate() {
        }
    }

    public class MAPIFolder {
        private readonly Application _application;
        private readonly RDOFolder _folder;

        internal MAPIFolder(Application application, RDOFolder folder) {
            _application = application;
            _folder = folder;
        }

        public string Name {
            get { return _folder.Name; }
        }

        public object Parent {
            get { return _folder.Parent == null ? null : new Folder(_application, _folder.Parent); }
        }

        public Folders Folders {
            get { return new Folders(_folder.Folders.Select(f => new Folder(_application, f))); }
        }

        public Explorer GetExplorer() {
            _application.ActiveExplorer = new Explorer { CurrentFolder = this };
            return _application.ActiveExplorer;
        }
    }

    public class Folder : MAPIFolder {
        internal Folder(Application application, RDOFolder folder)
            : base(application, folder) {
        }
    }

    public class Folders : IEnumerable {
        private readonly List<Folder> _folders;

        internal Folders(IEnumerable<Folder> folders) {
            _folders = folders.ToList();
        }

        public int Count {
            get { return _folders.Count; }
        }

        public IEnumerator GetEnumerator() {
            return _folders.GetEnumerator();
        }
    }
}
