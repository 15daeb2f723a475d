// Stand-in for the GIS host's plug-in library, not the host itself: the application object, the
// ribbon types and the small types that the plug-in's loader and forms use. The host program in
// stubs/Host shows the ribbon and the map's items; nothing here draws a map.
using System;
using System.Collections.Generic;
using System.Drawing;

namespace Talbenor.SIS.GisLink.Library
{
    [AttributeUsage(AttributeTargets.Class)]
    public class GisLinkProgramAttribute : Attribute
    {
        public GisLinkProgramAttribute(string name) { Name = name; }
        public string Name { get; private set; }
    }

    public class GisLinkException : Exception
    {
        public GisLinkException(string message) : base(message) { }
    }

    public enum EditIntValue { Local = 0, Application = 2, Es3d = 4, Overlay = 5 }
    public enum EditStrValue { Local = 0, Application = 2, Es3d = 4, Overlay = 5 }
    public enum EditFltValue { Local = 0, Application = 2, Es3d = 4, Overlay = 5 }

    public enum SisControlEnableStatus { Always, Desktop }

    public class SisClickArgs : EventArgs
    {
        public SisClickArgs(Desktop desktop) { Desktop = desktop; }
        public Desktop Desktop { get; private set; }
    }

    public delegate void SisClickHandler(object sender, SisClickArgs e);

    public class SisRibbonSeparator { }

    public class SisRibbonButton
    {
        public SisRibbonButton(string text) { Text = text; SubItems = new List<object>(); MaxSelection = -1; }
        public SisRibbonButton(string text, SisClickHandler click) : this(text) { Click = click; }

        public string Text { get; set; }
        public SisClickHandler Click { get; private set; }
        public string Description { get; set; }
        public string Help { get; set; }
        public Image Icon { get; set; }
        public bool LargeImage { get; set; }
        public string Class { get; set; }
        public int MinSelection { get; set; }
        public int MaxSelection { get; set; }
        public SisControlEnableStatus MinStatus { get; set; }
        public List<object> SubItems { get; private set; }

        /// <summary>Whether the selection meets the button's Class, MinSelection and MaxSelection.</summary>
        public bool IsEnabled(IList<MapItem> selection)
        {
            int n = 0;
            foreach (var item in selection)
                if (string.IsNullOrEmpty(Class) || item.Class == Class) n++;
            if (!string.IsNullOrEmpty(Class) && n != selection.Count && MinSelection > 0) return false;
            return n >= MinSelection && (MaxSelection < 0 || n <= MaxSelection);
        }
    }

    public class SisRibbonGroup
    {
        public SisRibbonGroup() { Controls = new List<object>(); }
        public string Text { get; set; }
        public Image Icon { get; set; }
        public List<object> Controls { get; private set; }
    }

    public delegate void SisTriggerHandler(object sender, SisClickArgs e);

    public class SisApplication
    {
        private readonly Dictionary<string, List<SisTriggerHandler>> _triggers = new Dictionary<string, List<SisTriggerHandler>>();
        internal Desktop Live;

        public SisApplication(Map map)
        {
            Map = map;
            RibbonGroup = new SisRibbonGroup();
        }

        public Map Map { get; private set; }
        public SisRibbonGroup RibbonGroup { get; private set; }

        /// <summary>
        /// Answers GetPosEx: given the prompt, returns x, y and z, or null when cancelled. The host
        /// program sets it to its position dialog.
        /// </summary>
        public Func<string, double[]> AskPosition;

        /// <summary>Answers ShowUI("EditPen", pen): the edited pen, or null when cancelled.</summary>
        public Func<string, string> EditPen;

        /// <summary>Raised after a command, so the host can show the changed map.</summary>
        public event EventHandler Changed;

        internal void RaiseChanged() { var h = Changed; if (h != null) h(this, EventArgs.Empty); }

        /// <summary>A desktop for a ribbon click; it is live until disposed.</summary>
        public Desktop NewDesktop()
        {
            Live = new Desktop(this);
            return Live;
        }

        public Desktop TakeoverDesktop()
        {
            if (Live != null) throw new GisLinkException("Another command is using the map");
            return NewDesktop();
        }

        public void AddTrigger(string name, SisTriggerHandler handler)
        {
            List<SisTriggerHandler> list;
            if (!_triggers.TryGetValue(name, out list)) _triggers[name] = list = new List<SisTriggerHandler>();
            list.Add(handler);
        }

        public void RemoveTrigger(string name, SisTriggerHandler handler)
        {
            List<SisTriggerHandler> list;
            if (_triggers.TryGetValue(name, out list)) list.Remove(handler);
        }

        /// <summary>Fires the triggers added under name, each with a desktop of its own.</summary>
        public void FireTrigger(string name)
        {
            List<SisTriggerHandler> list;
            if (!_triggers.TryGetValue(name, out list)) return;
            foreach (var h in list.ToArray())
            {
                var d = NewDesktop();
                try { h(this, new SisClickArgs(d)); }
                finally { d.Dispose(); }
            }
            RaiseChanged();
        }
    }
}
