/*
 * Pairs a display name with the panel that should appear when that name is chosen in the list.
 * Constructing an entry or assigning its panel docks the panel to fill its parent. The type
 * converter lets the designer write an entry back out as a constructor call.
 */
using System.Windows.Forms;
using System.ComponentModel;

namespace Talbenor.Windows.Controls
{
    [TypeConverter(typeof(ListBoxEntryTypeConverter))]
    public class ListBoxEntry
    {
        protected string mStrName;
        protected Panel mRelatedPanel;

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public string EntryName
        {
            get { return mStrName; }
            set { mStrName = value; }
        }

        public bool ShouldSerializeEntryName
        {
            get { return true; }
        }

        /// <summary>
        /// The list box shows this name, because OnDrawItem draws Items[i].ToString().
        /// </summary>
        public override string ToString()
        {
            return mStrName;
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Panel RelatedPanel
        {
            get { return mRelatedPanel; }
            set
            {
                mRelatedPanel = value;

                // Re-docks each newly assigned panel so it fills the panel area.
                this.initialisePanel();
            }
        }
        public ListBoxEntry(string lStrName, Panel lPanel)
        {
            mStrName = lStrName;
            mRelatedPanel = lPanel;

            this.initialisePanel();
        }

        /// <summary>
        /// The panel must be non-null, since Dock is set without a check.
        /// </summary>
        private void initialisePanel()
        {
            this.mRelatedPanel.Dock = DockStyle.Fill;
        }
    }
}
