// Stand-in for the GIS desktop host program, not the host itself: it loads map files as
// overlays, loads the plug-in through its GisLinkProgramAttribute, and shows one window with the
// plug-in's ribbon group, the map's items as a list whose selection is the host's selection, a
// "Click on map" command that gives a position to the plug-in's triggers, and "Save overlays".
// It draws no map: positions are typed in as "x, y".
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Talbenor.SIS.GisLink.Library;

namespace Talbenor.SIS.GisLink.Host
{
    public static class Program
    {
        [STAThread]
        public static void Main(string[] args)
        {
            Application.EnableVisualStyles();
            string profile = ProfileFile();
            string nol = Path.Combine(Path.GetDirectoryName(profile), "default.nol");
            if (!File.Exists(nol))
            {
                Directory.CreateDirectory(Path.GetDirectoryName(nol));
                File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "samples", "default.nol"), nol);
            }
            var app = new SisApplication(new Map(profile));
            foreach (var file in args) app.Map.Load(file);
            var form = new HostForm(app);
            form.Plugin = LoadPlugin(app, AppDomain.CurrentDomain.BaseDirectory);
            form.BuildRibbon();
            // An error in an event of any window (a plug-in's modal or modeless form too) is
            // reported, as a ribbon click's is, and the host keeps running.
            Application.ThreadException += (s, e) => MessageBox.Show(form, e.Exception.Message, form.Text);
            Application.Run(form);
        }

        /// <summary>The profile file: in GISLINK_PROFILE_DIR when set, else in the user's application data.</summary>
        public static string ProfileFile()
        {
            string dir = Environment.GetEnvironmentVariable("GISLINK_PROFILE_DIR");
            if (string.IsNullOrEmpty(dir)) dir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "GisLinkHost");
            return Path.Combine(dir, "profile.txt");
        }

        /// <summary>Constructs the first class in the folder's assemblies that carries GisLinkProgramAttribute.</summary>
        public static object LoadPlugin(SisApplication app, string folder)
        {
            foreach (var dll in Directory.GetFiles(folder, "*.dll"))
            {
                Type[] types;
                try { types = Assembly.LoadFrom(dll).GetTypes(); }
                catch (Exception) { continue; }
                var type = types.FirstOrDefault(t => t.GetCustomAttributes(typeof(GisLinkProgramAttribute), false).Length > 0);
                if (type != null) return Activator.CreateInstance(type, app);
            }
            throw new InvalidOperationException("No plug-in found in " + folder);
        }
    }

    public class HostForm : Form
    {
        private readonly SisApplication _app;
        private readonly ToolStrip _ribbon = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden };
        private readonly ListView _items = new ListView { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true, HideSelection = false };
        private readonly List<KeyValuePair<ToolStripItem, SisRibbonButton>> _buttons = new List<KeyValuePair<ToolStripItem, SisRibbonButton>>();
        private bool _refreshing;

        public object Plugin;

        public HostForm(SisApplication app)
        {
            _app = app;
            Text = "GIS host (stand-in)";
            Size = new Size(900, 600);
            _app.AskPosition = AskPosition;
            _app.EditPen = pen => Ask("Edit pen", "Pen", pen);
            _app.Changed += (s, e) => RefreshItems();
            foreach (var c in new[] { "Overlay", "Id", "Class", "Attributes" }) _items.Columns.Add(c, c == "Attributes" ? 560 : 100);
            _items.SelectedIndexChanged += (s, e) => SelectionChanged();
            var commands = new ToolStrip { Dock = DockStyle.Bottom, GripStyle = ToolStripGripStyle.Hidden };
            commands.Items.Add(new ToolStripButton("Click on map", null, (s, e) => ClickOnMap()));
            commands.Items.Add(new ToolStripButton("Save overlays", null, (s, e) => SaveOverlays()));
            Controls.Add(_items);
            Controls.Add(commands);
            Controls.Add(_ribbon);
            RefreshItems();
        }

        public void BuildRibbon()
        {
            var group = _app.RibbonGroup;
            _ribbon.Items.Add(new ToolStripLabel(group.Text ?? "") { Font = new Font(Font, FontStyle.Bold) });
            foreach (var c in group.Controls) _ribbon.Items.Add(Make(c));
            SelectionChanged();
        }

        private ToolStripItem Make(object control)
        {
            var b = control as SisRibbonButton;
            if (b == null) return new ToolStripSeparator();
            ToolStripItem item;
            if (b.SubItems.Count > 0)
            {
                var drop = new ToolStripDropDownButton(b.Text);
                foreach (var sub in b.SubItems) drop.DropDownItems.Add(Make(sub));
                item = drop;
            }
            else item = new ToolStripButton(b.Text);
            item.ToolTipText = b.Description;
            item.Click += (s, e) => Run(b);
            _buttons.Add(new KeyValuePair<ToolStripItem, SisRibbonButton>(item, b));
            return item;
        }

        /// <summary>Calls the button's handler with a new desktop, as a ribbon click does.</summary>
        public void Run(SisRibbonButton b)
        {
            if (b.Click == null) return;
            Desktop d;
            try { d = _app.NewDesktop(); }
            catch (GisLinkException ex) { MessageBox.Show(this, ex.Message, Text); return; }
            // A command that fails is reported and its desktop released; the host keeps running.
            try { b.Click(b, new SisClickArgs(d)); }
            catch (Exception ex) { d.Dispose(); MessageBox.Show(this, ex.Message, Text); }
            RefreshItems();
        }

        private void SelectionChanged()
        {
            if (_refreshing) return;
            _app.Map.Selection.Clear();
            foreach (ListViewItem row in _items.SelectedItems) _app.Map.Selection.Add((MapItem)row.Tag);
            foreach (var p in _buttons) p.Key.Enabled = p.Value.Click == null || p.Value.IsEnabled(_app.Map.Selection);
        }

        private void RefreshItems()
        {
            _refreshing = true;
            _items.BeginUpdate();
            _items.Items.Clear();
            var map = _app.Map;
            for (int o = 0; o < map.Overlays.Count; o++)
            {
                foreach (var item in map.Overlays[o].Dataset.Items.Where(i => !i.Deleted))
                {
                    var attrs = string.Join("  ", item.Properties.Where(p => !p.Key.StartsWith("_") || p.Key == "_bAuto&")
                        .Select(p => p.Key + "=" + Convert.ToString(p.Value, CultureInfo.InvariantCulture)));
                    var row = new ListViewItem(new[] { map.Overlays[o].Name, item.Id.ToString(), item.Class, attrs }) { Tag = item };
                    _items.Items.Add(row);
                    if (map.Selection.Contains(item)) row.Selected = true;
                }
            }
            _items.EndUpdate();
            _refreshing = false;
            SelectionChanged();
        }

        private double[] AskPosition(string prompt)
        {
            var text = Ask("Position", string.IsNullOrEmpty(prompt) ? "Position (x, y)" : prompt + " (x, y)", "");
            if (text == null) return null;
            var parts = text.Split(',');
            double x, y;
            if (parts.Length < 2 || !double.TryParse(parts[0], NumberStyles.Float, CultureInfo.InvariantCulture, out x)
                || !double.TryParse(parts[1], NumberStyles.Float, CultureInfo.InvariantCulture, out y)) return null;
            return new[] { x, y, 0.0 };
        }

        private void ClickOnMap()
        {
            var p = AskPosition("Click on map");
            if (p == null) return;
            _app.Map.AppProperties["_SnapPos$"] = p[0].ToString("R", CultureInfo.InvariantCulture) + "," + p[1].ToString("R", CultureInfo.InvariantCulture) + ",0";
            _app.FireTrigger("AComSelectSlide::Snap");
        }

        private void SaveOverlays()
        {
            using (var dlg = new FolderBrowserDialog { Description = "Folder for the overlays' map files" })
            {
                if (dlg.ShowDialog(this) != DialogResult.OK) return;
                foreach (var ov in _app.Map.Overlays) _app.Map.Save(ov, Path.Combine(dlg.SelectedPath, ov.Name + ".geojson"));
            }
        }

        /// <summary>A one-line question; null when cancelled.</summary>
        public static string Ask(string title, string prompt, string value)
        {
            using (var f = new Form { Text = title, Width = 420, Height = 140, FormBorderStyle = FormBorderStyle.FixedDialog, StartPosition = FormStartPosition.CenterScreen, MinimizeBox = false, MaximizeBox = false })
            {
                var label = new Label { Text = prompt, Left = 10, Top = 10, Width = 390 };
                var box = new TextBox { Text = value, Left = 10, Top = 34, Width = 390 };
                var ok = new Button { Text = "OK", Left = 244, Top = 64, DialogResult = DialogResult.OK };
                var cancel = new Button { Text = "Cancel", Left = 325, Top = 64, DialogResult = DialogResult.Cancel };
                f.Controls.AddRange(new Control[] { label, box, ok, cancel });
                f.AcceptButton = ok;
                f.CancelButton = cancel;
                return f.ShowDialog() == DialogResult.OK ? box.Text : null;
            }
        }
    }
}
