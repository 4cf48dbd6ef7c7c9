// Stand-in for the maker's JaldaRel.CustomUI library: a list view whose rows carry controls that it
// shows in their cells.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace JaldaRel.CustomUI {
    public class ListViewEx : ListView {
        public ListViewEx() {
            View = View.Details;
            FullRowSelect = true;
        }

        public Control FindEmbeddedControl(ListViewItem item, Type controlType) {
            return ((ListViewItemEx)item).EmbeddedControls.Values.FirstOrDefault(controlType.IsInstanceOfType);
        }

        protected override void OnLayout(LayoutEventArgs levent) {
            base.OnLayout(levent);
            foreach (ListViewItemEx item in Items) {
                foreach (var cell in item.EmbeddedControls) {
                    if (cell.Value.Parent != this) Controls.Add(cell.Value);
                    cell.Value.Bounds = ((ListViewItem)item).SubItems[cell.Key].Bounds;
                }
            }
        }
    }

    public class ListViewItemEx : ListViewItem {
        internal readonly Dictionary<int, Control> EmbeddedControls = new Dictionary<int, Control>();

        /// <summary>
        /// The control is shown in the row's first cell.
        /// </summary>
        public ListViewItemEx(Control control) {
            EmbeddedControls[0] = control;
            SubItems = new SubItemCollection(this);
        }

        public new SubItemCollection SubItems { get; }

        public class SubItemCollection {
            private readonly ListViewItemEx _item;

            internal SubItemCollection(ListViewItemEx item) {
                _item = item;
            }

            public void Add(string text) {
                ((ListViewItem)_item).SubItems.Add(text);
            }

            public void Add(Control control) {
                _item.EmbeddedControls[((ListViewItem)_item).SubItems.Count] = control;
                ((ListViewItem)_item).SubItems.Add(string.Empty);
            }
        }
    }
}
