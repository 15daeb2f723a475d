/*
 * Shows a list of named entries in the left panel of a fixed split and shows the chosen entry's
 * panel in the right panel. Entries are managed through ListboxEntryList, whose Add, Remove and
 * RemoveAt raise events. The control handles those events by changing the list box items and the
 * right panel's children together, so both stay in step. Selecting an item brings its panel to the
 * front and raises ListBoxSelectionChanged. Moving the splitter reports a change to the designer's
 * component change service when one can be found.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using Talbenor.Controls.Designers;

namespace Talbenor.Windows.Controls
{
    [Designer(typeof(ListboxPanelControlDesigner))]
    [ToolboxItem(true)]
    public partial class ListboxPanelControl : UserControl
    {
        public event EventHandler ListBoxSelectionChanged;

        /// <summary>
        /// May be null while the control is not sited in a designer; the splitter handler retries
        /// the lookup.
        /// </summary>
        private IComponentChangeService m_changeService;

        private ListboxEntryList mListBoxEntries;

        public SplitContainer SplitContainer
        {
            get { return splitContainerParent; }
        }

        public ListBox Listbox
        {
            get { return listBox; }
        }

        public int SplitterDistance
        {
            get { return splitContainerParent.SplitterDistance; }
            set { splitContainerParent.SplitterDistance = value; }
        }

        [Category("Listbox")]
        public int ItemHeight
        {
            get { return listBox.ItemHeight; }
            set { listBox.ItemHeight = value; }
        }

        public int ListboxHighlightedIndex
        {
            get { return this.Listbox.MouseIndex; }
            set { this.Listbox.MouseIndex = value; }
        }

        public int ListBoxSelectedIndex
        {
            get { return Listbox.SelectedIndex; }
            set { Listbox.SelectedIndex = value; }
        }

        /// <summary>
        /// Content visibility makes the designer serialize the entries themselves; the property has
        /// no setter.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ListboxEntryList ListBoxItems
        {
            get { return mListBoxEntries; }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Panel MainPanel
        {
            get { return SplitContainer.Panel2; }
        }

        public ListboxPanelControl()
        {
            // This call must come first, because it creates the split container and list box used
            // below.
            InitializeComponent();

            // Keeps the list panel's width fixed when the control is resized.
            this.splitContainerParent.FixedPanel = FixedPanel.Panel1;
            this.SplitterDistance = 150;

            mListBoxEntries = new ListboxEntryList();

            // These handlers are the only path that fills listBox.Items and Panel2, so entries
            // must go through ListBoxItems.
            mListBoxEntries.ListboxEntryAdded += new ListboxEntryList.AddListboxEntryHandler(mListBoxEntries_ListboxEntryAdded);
            mListBoxEntries.ListboxEntryRemoved += new ListboxEntryList.RemoveListboxEntryHandler(mListBoxEntries_ListboxEntryRemoved);
            mListBoxEntries.ListboxEntryRemovedAt += new ListboxEntryList.RemoveAtListboxEntryHandler(mListBoxEntries_ListboxEntryRemovedAt);

            splitContainerParent.SplitterMoved += new SplitterEventHandler(splitContainerParent_SplitterMoved);
        }

        private void listBox_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The handler does nothing when the selection is cleared (-1).
            if (listBox.SelectedIndex != -1 )
            {
                // The cast holds because list items are only ever added from ListboxEntryAdded.
                ListBoxEntry lbxEntry = (ListBoxEntry)listBox.Items[listBox.SelectedIndex];

                // Every entry's panel fills Panel2, so bringing one to the front is what makes it
                // visible.
                lbxEntry.RelatedPanel.BringToFront();
                this.splitContainerParent.Panel2.Refresh();

                // The sender passed on is the inner list box, not this control.
                if (ListBoxSelectionChanged != null)
                    ListBoxSelectionChanged(sender, e);
            }
        }

        private void mListBoxEntries_ListboxEntryAdded(object sender, ListboxEntryEventArgs e)
        {
            // Both collections are appended in the same order, so list indices match entry-list
            // indices.
            listBox.Items.Add(e.ListBoxEntry);
            splitContainerParent.Panel2.Controls.Add(e.ListBoxEntry.RelatedPanel);
        }

        private void mListBoxEntries_ListboxEntryRemoved(object sender, ListboxEntryEventArgs e)
        {
            // The list item is removed and the entry's panel is taken out of Panel2.
            listBox.Items.Remove(e.ListBoxEntry);
            splitContainerParent.Panel2.Controls.Remove(e.ListBoxEntry.RelatedPanel);
        }

        private void mListBoxEntries_ListboxEntryRemovedAt(int lnIndex)
        {
            // By this point the entry list has already removed the item. The entry is therefore
            // read from listBox.Items, relying on matching indices, before its removal there.
            ListBoxEntry lbxEntry = (ListBoxEntry)listBox.Items[lnIndex];
            listBox.Items.RemoveAt(lnIndex);
            splitContainerParent.Panel2.Controls.Remove(lbxEntry.RelatedPanel);
        }

        private void splitContainerParent_SplitterMoved(object sender, SplitterEventArgs e)
        {
            this.SplitterDistance = e.SplitX;

            // Telling the change service marks the design surface as modified, so the new splitter
            // position gets serialized.
            if (m_changeService != null)
            {
                m_changeService.OnComponentChanged(this.splitContainerParent,
                                        TypeDescriptor.GetProperties(this.splitContainerParent)["Controls"],
                                         null, null);
            }
            else
            {
                // The service is looked up here because GetService returns null until the control
                // is sited.
                m_changeService =
                     (IComponentChangeService)this.GetService(typeof(IComponentChangeService));

                if (m_changeService != null)
                {
                    m_changeService.OnComponentChanged(this.splitContainerParent,
                                                        TypeDescriptor.GetProperties(this.splitContainerParent)["Controls"],
                                                         null, null);
                }
            }
        }
    }

    public class ListboxEntryEventArgs : EventArgs
    {
        private ListBoxEntry mListBoxEntry;

        public ListBoxEntry ListBoxEntry
        {
            get { return mListBoxEntry; }
            set { mListBoxEntry = value; }
        }

        public ListboxEntryEventArgs(ListBoxEntry lListBoxEntry)
        {
            this.ListBoxEntry = lListBoxEntry;
        }
    }

    /// <summary>
    /// The new methods hide List methods rather than override them. Only calls made through a
    /// ListboxEntryList reference raise events, and Insert, Clear and other List methods change the
    /// collection without updating the control.
    /// </summary>
    public class ListboxEntryList : List<ListBoxEntry>
    {
        public delegate void AddListboxEntryHandler(object sender, ListboxEntryEventArgs e);
        public delegate void RemoveListboxEntryHandler(object sender, ListboxEntryEventArgs e);
        public delegate void RemoveAtListboxEntryHandler(int lnIndex);

        public event AddListboxEntryHandler ListboxEntryAdded;
        public event RemoveListboxEntryHandler ListboxEntryRemoved;
        public event RemoveAtListboxEntryHandler ListboxEntryRemovedAt;

        protected void OnListBoxEntryAdded(ListboxEntryEventArgs e)
        {
            if (ListboxEntryAdded != null)
                ListboxEntryAdded(this, e);
        }

        public new void Add(ListBoxEntry item)
        {
            // The item is stored before the event fires, so handlers see it in the list.
            base.Add(item);

            OnListBoxEntryAdded(new ListboxEntryEventArgs(item));
        }

        protected void OnListBoxEntryRemoved(ListboxEntryEventArgs e)
        {
            if (ListboxEntryRemoved != null)
                ListboxEntryRemoved(this, e);
        }

        public new void Remove(ListBoxEntry item)
        {
            // The event fires whether or not the item was present.
            base.Remove(item);

            OnListBoxEntryRemoved(new ListboxEntryEventArgs(item));
        }

        protected void OnListBoxEntryRemoveAt(int lnIndex)
        {
            if (ListboxEntryRemovedAt != null)
                ListboxEntryRemovedAt(lnIndex);
        }

        public new void RemoveAt(int lnIndex)
        {
            // The event reports only the index, after the item is already gone from this list.
            base.RemoveAt(lnIndex);

            OnListBoxEntryRemoveAt(lnIndex);
        }
    }
}
