// Tests of ListboxPanelControlDesigner's menu jobs on the design surface that
// ListboxPanelExample hosts: the pointer is moved over an entry through the example's message
// hand-over, then the menu item's handler runs and its dialogs are answered OK.
using System;
using System.Collections.Generic;
using System.ComponentModel.Design;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Talbenor.Controls.Designers;
using Talbenor.Example;
using Talbenor.Windows.Controls;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Talbenor.Tests
{
    /// <summary>
    /// Each test gets a fresh design surface from Designed on its own STA thread through Run. The
    /// assembly turns off parallel tests, so only one such window exists at a time.
    /// </summary>
    public class DesignerTests
    {
        /// <summary>The example's window, with the entries given added through the menu.</summary>
        private sealed class Designed : IDisposable
        {
            public readonly ListboxPanelControl Control;
            public readonly IDesignerHost Host;
            /// <summary>
            /// Titles of the modal forms that Answer closed, in the order it met them. The
            /// constructor clears it, so a test sees only its own dialogs.
            /// </summary>
            public readonly List<string> Dialogs = new List<string>();
            private readonly Form mWindow;
            private readonly ChildMouseToDesigner mHandOver;
            /// <summary>
            /// Ticks every 50 ms on the UI thread while a menu handler's ShowDialog runs its modal
            /// loop. This lets Answer close the dialog that the handler is waiting on.
            /// </summary>
            private readonly System.Windows.Forms.Timer mTimer = new System.Windows.Forms.Timer();
            /// <summary>
            /// The name Answer types into an entry dialog; Menu sets it before the handler runs.
            /// </summary>
            private string mName;

            public Designed(params string[] entries)
            {
                mWindow = Program.Window(out Control);
                // The control was sited by IDesignerHost.CreateComponent, so its site leads back
                // to the host.
                Host = (IDesignerHost)Control.Site.GetService(typeof(IDesignerHost));
                // The filter is never registered with Application; Hover calls PreFilterMessage
                // directly, so only the moves a test makes reach the designer.
                mHandOver = new ChildMouseToDesigner(Control);
                mWindow.Show();
                // Lets the window and its child windows be created and laid out before Hover reads
                // their handles and sizes.
                Application.DoEvents();
                mTimer.Interval = 50;
                mTimer.Tick += Answer;
                mTimer.Start();
                foreach (string entry in entries)
                {
                    // Each entry is added as a test would add it: hover 5 pixels above the list's
                    // bottom edge, then Add with the entry as the typed name.
                    Hover(Control.Listbox, new Point(5, Control.Listbox.ClientSize.Height - 5));
                    Menu("Add", entry);
                }
                Dialogs.Clear();
            }

            public Panel Panel(int index)
            {
                return Control.ListBoxItems[index].RelatedPanel;
            }

            public string[] Entries()
            {
                return Control.ListBoxItems.Select(e => e.EntryName).ToArray();
            }

            public void Hover(Control window, Point client)
            {
                // 0x200 is a mouse move, whose lParam holds y in the high 16 bits and x in the low
                // 16. Client point (5, 30) gives 30 << 16 | 5 = 1966085. ChildMouseToDesigner
                // turns it into screen coordinates for the designer, but only when window is below
                // Control with no sited control between them.
                Message move = Message.Create(window.Handle, 0x200, IntPtr.Zero, (IntPtr)((client.Y << 16) | client.X));
                mHandOver.PreFilterMessage(ref move);
            }

            public void HoverEntry(int index)
            {
                // Assumes entry 0 is in the top row. With an ItemHeight of 20, entry 1 is hovered
                // at y = 25.
                Hover(Control.Listbox, new Point(5, index * Control.ItemHeight + 5));
            }

            /// <summary>Clicks a menu item ("Add", "Remove"...); name is typed in its dialog.</summary>
            public void Menu(string item, string name = null)
            {
                mName = name;
                object designer = Host.GetDesigner(Control);
                // The handler is found by name, so "Add" calls ListBoxContextMenuAddItem_Click
                // with a null sender. The call returns only after the handler's dialogs are closed
                // by the timer.
                designer.GetType().GetMethod("ListBoxContextMenu" + item + "Item_Click", BindingFlags.Instance | BindingFlags.NonPublic)
                    .Invoke(designer, new object[] { null, EventArgs.Empty });
            }

            private void Answer(object sender, EventArgs e)
            {
                // Copied first, because setting DialogResult closes a form and changes OpenForms
                // during the loop.
                foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                {
                    // Skips the main window, which is not modal, and hidden forms. It also skips
                    // forms already answered but still closing, so each dialog is counted once.
                    if (!f.Modal || !f.Visible || f.DialogResult != DialogResult.None)
                        continue;
                    Dialogs.Add(f.Text);
                    frmNewListBoxEntry entry = f as frmNewListBoxEntry;
                    // Only the entry dialog takes a name; any other dialog, such as a removal
                    // confirmation, is just answered OK.
                    if (entry != null)
                        entry.EntryName = mName;
                    f.DialogResult = DialogResult.OK;
                }
            }

            public void Dispose()
            {
                // Disposing the timer stops it, so Answer no longer runs. Disposing the window
                // then disposes the design surface through the handler that Program.Window
                // attached.
                mTimer.Dispose();
                mWindow.Dispose();
            }
        }

        private static void Run(Action<Designed> body, params string[] entries)
        {
            Exception failure = null;
            Thread t = new Thread(() =>
            {
                try
                {
                    using (Designed d = new Designed(entries))
                        body(d);
                }
                catch (Exception ex)
                {
                    failure = ex;
                }
            });
            // Windows Forms controls and the designer host need a single-threaded apartment, which
            // the test runner's thread may not have.
            t.SetApartmentState(ApartmentState.STA);
            t.Start();
            t.Join();
            if (failure != null)
                throw new Exception(failure.Message, failure);
        }

        /// <summary>
        /// Exposes the protected OnDrawItem, so one row can be drawn straight into a bitmap.
        /// </summary>
        private sealed class DrawnList : Talbenor.Windows.Controls.ListBox
        {
            public void Draw(DrawItemEventArgs e)
            {
                OnDrawItem(e);
            }
        }

        [Fact]
        public void ScrolledListDrawsEntryInTheRowItIsShownIn()
        {
            using (DrawnList list = new DrawnList())
            using (Bitmap row = new Bitmap(120, 25))
            using (Graphics g = Graphics.FromImage(row))
            {
                list.Items.AddRange(new object[] { "A", "B", "C", "D", "E", "Directions" });
                g.Clear(Color.White);
                // Scrolled down five rows: entry 5 is the top visible row.
                list.Draw(new DrawItemEventArgs(g, SystemFonts.DefaultFont, new Rectangle(0, 0, 120, 25), 5, DrawItemState.None));
                // Passes if any pixel in the 120 by 25 row is dark (red below 128), that is, if
                // entry 5's text was drawn inside the rectangle given rather than in the row it
                // would fill unscrolled.
                Assert.Contains(Enumerable.Range(0, 120 * 25), i => row.GetPixel(i % 120, i / 120).R < 128);
            }
        }

        [Fact]
        public void AddMakesEntryWithNamedPanel()
        {
            Run(d =>
            {
                d.Hover(d.Control.Listbox, new Point(5, 100));
                d.Menu("Add", "General");
                Assert.Equal(new[] { "New List Item" }, d.Dialogs);
                Assert.Equal(new[] { "General" }, d.Entries());
                Assert.Equal("General", d.Control.Listbox.Items[0].ToString());
                Assert.Same(d.Control.MainPanel, d.Panel(0).Parent);
                // NameService names the new panel from its type name and the first free number, so
                // the first Panel is Panel1.
                Assert.Equal("Panel1", d.Panel(0).Site.Name);
            });
        }

        [Fact]
        public void RenameChangesEntryName()
        {
            Run(d =>
            {
                List<string> changed = new List<string>();
                IComponentChangeService changes = (IComponentChangeService)d.Host.GetService(typeof(IComponentChangeService));
                changes.ComponentChanged += (s, e) => changed.Add(e.Member.Name);
                d.Host.TransactionClosed += (s, e) => changed.Add("closed");
                d.HoverEntry(1);
                d.Menu("Rename", "Speeds");
                // Told to the designer, so the name is saved and can be undone.
                Assert.Equal(new[] { "ListBoxItems", "closed" }, changed);
                Assert.Equal(new[] { "Rename List Item" }, d.Dialogs);
                Assert.Equal(new[] { "General", "Speeds" }, d.Entries());
                Assert.Equal("Speeds", d.Control.Listbox.Items[1].ToString());
            }, "General", "Directions");
        }

        [Fact]
        public void PromoteMovesEntryUpWithItsChildrenAndShowsIt()
        {
            Run(d =>
            {
                // Made through the host, so the buttons are sited components of the design, as
                // buttons a user dropped on the panel would be.
                Button[] children = { (Button)d.Host.CreateComponent(typeof(Button)), (Button)d.Host.CreateComponent(typeof(Button)) };
                d.Panel(1).Controls.AddRange(children);
                d.HoverEntry(1);
                d.Menu("Promote");
                Assert.Empty(d.Dialogs);
                Assert.Equal(new[] { "B", "A", "C" }, d.Entries());
                Assert.Equal(children, d.Panel(0).Controls.Cast<Control>());
                Assert.False(children[1].IsDisposed);
                Assert.Equal(3, d.Control.MainPanel.Controls.Count);
                // Index 0 of a Controls collection is the front of the z-order, so B's panel is
                // the one shown.
                Assert.Same(d.Panel(0), d.Control.MainPanel.Controls[0]);
            }, "A", "B", "C");
        }

        [Fact]
        public void DemoteMovesEntryDown()
        {
            Run(d =>
            {
                d.HoverEntry(0);
                d.Menu("Demote");
                Assert.Empty(d.Dialogs);
                Assert.Equal(new[] { "B", "A", "C" }, d.Entries());
                Assert.Equal(new[] { "B", "A", "C" }, d.Control.Listbox.Items.Cast<object>().Select(o => o.ToString()));
                // Compared as sets, so the order of the main panel's controls does not matter,
                // only that it holds exactly the entries' panels.
                Assert.True(new HashSet<Control>(d.Control.ListBoxItems.Select(e => e.RelatedPanel)).SetEquals(d.Control.MainPanel.Controls.Cast<Control>()));
                Assert.Same(d.Panel(1), d.Control.MainPanel.Controls[0]);
            }, "A", "B", "C");
        }

        [Fact]
        public void RemoveLastEntryLeavesTheOtherShown()
        {
            Run(d =>
            {
                d.HoverEntry(1);
                d.Menu("Remove");
                Assert.Equal(new[] { "Confirm Item Removal" }, d.Dialogs);
                Assert.Equal(new[] { "A" }, d.Entries());
                Assert.Equal(new Control[] { d.Panel(0) }, d.Control.MainPanel.Controls.Cast<Control>());
                // The test passes only if this hover over the main panel throws nothing after the
                // removal, since Run would throw any exception again.
                d.Hover(d.Control.MainPanel, new Point(20, 20));
            }, "A", "B");
        }
    }
}
