// Stand-in for the AeroWizard library, which NuGet does not serve here. It does only what the
// plug-in's two wizard forms call: pages shown one at a time, Commit before moving on, a page's
// NextPage, Back through the pages visited, and Finish and Cancel closing a modal form.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace AeroWizard
{
    public class WizardPageConfirmEventArgs : CancelEventArgs
    {
        public WizardPageConfirmEventArgs(WizardPage page) { Page = page; }
        public WizardPage Page { get; private set; }
    }

    public class WizardPage : Panel
    {
        private bool _allowNext = true;

        public event EventHandler Initialize;
        public event EventHandler<WizardPageConfirmEventArgs> Commit;

        public bool AllowNext
        {
            get { return _allowNext; }
            set { _allowNext = value; Owner?.UpdateButtons(); }
        }
        public WizardPage NextPage { get; set; }
        public bool IsFinishPage { get; set; }
        /// <summary>
        /// HelpText is only stored in this stub; AeroWizard shows it as a link at the foot of the
        /// page.
        /// </summary>
        public string HelpText { get; set; }
        internal WizardControl Owner { get; set; }

        internal void RaiseInitialize() { Initialize?.Invoke(this, EventArgs.Empty); }

        internal bool RaiseCommit()
        {
            var e = new WizardPageConfirmEventArgs(this);
            Commit?.Invoke(this, e);
            return !e.Cancel;
        }
    }

    public class WizardPageCollection : Collection<WizardPage>
    {
        private readonly WizardControl _owner;
        internal WizardPageCollection(WizardControl owner) { _owner = owner; }

        protected override void InsertItem(int index, WizardPage item)
        {
            base.InsertItem(index, item);
            item.Owner = _owner;
            item.Dock = DockStyle.Fill;
            item.Visible = false;
            _owner.PageArea.Controls.Add(item);
        }
    }

    public class WizardControl : Control, ISupportInitialize
    {
        private readonly Label _title = new Label { Dock = DockStyle.Top, Height = 36, Font = new Font(FontFamily.GenericSansSerif, 11f), Padding = new Padding(8, 8, 0, 0) };
        private readonly Panel _buttons = new Panel { Dock = DockStyle.Bottom, Height = 40 };
        private readonly Button _back = new Button { Text = "< Back", Width = 75, Enabled = false };
        private readonly Button _next = new Button { Text = "Next >", Width = 75 };
        private readonly Button _cancel = new Button { Text = "Cancel", Width = 75 };
        private readonly Stack<WizardPage> _history = new Stack<WizardPage>();
        private WizardPage _selected;
        private Form _form;

        internal readonly Panel PageArea = new Panel { Dock = DockStyle.Fill };

        public event EventHandler SelectedPageChanged;
        public event CancelEventHandler Cancelling;

        public WizardControl()
        {
            Pages = new WizardPageCollection(this);
            Dock = DockStyle.Fill;
            _back.Click += (s, e) => Back();
            _next.Click += (s, e) => Next();
            _cancel.Click += (s, e) => Cancel();
            _buttons.Controls.AddRange(new Control[] { _back, _next, _cancel });
            _buttons.Resize += (s, e) => LayoutButtons();
            Controls.Add(PageArea);
            Controls.Add(_buttons);
            Controls.Add(_title);
        }

        public WizardPageCollection Pages { get; private set; }
        public string Title { get { return _title.Text; } set { _title.Text = value; } }
        /// <summary>
        /// TitleIcon is only stored in this stub and never drawn, unlike AeroWizard, which shows it
        /// beside the title.
        /// </summary>
        public Icon TitleIcon { get; set; }
        public WizardPage SelectedPage { get { return _selected; } }
        public Button NextButton { get { return _next; } }
        public Button BackButton { get { return _back; } }
        public Button CancelButton { get { return _cancel; } }

        public void BeginInit() { }
        public void EndInit() { }

        protected override void OnParentChanged(EventArgs e)
        {
            base.OnParentChanged(e);
            if (_form != null) _form.Shown -= FormShown;
            _form = FindForm();
            if (_form != null) _form.Shown += FormShown;
        }

        private void FormShown(object sender, EventArgs e)
        {
            if (Pages.Count > 0) Show(Pages[0]);
        }

        private void Show(WizardPage page)
        {
            if (_selected != null) _selected.Visible = false;
            _selected = page;
            page.Visible = true;
            LayoutButtons();
            page.RaiseInitialize();
            UpdateButtons();
            SelectedPageChanged?.Invoke(this, EventArgs.Empty);
        }

        private bool IsLast(WizardPage page)
        {
            return page.IsFinishPage || (page.NextPage == null && Pages.IndexOf(page) == Pages.Count - 1);
        }

        internal void UpdateButtons()
        {
            if (_selected == null) return;
            _back.Enabled = _history.Count > 0;
            _next.Enabled = _selected.AllowNext;
            _next.Text = IsLast(_selected) ? "Finish" : "Next >";
        }

        private void LayoutButtons()
        {
            int x = _buttons.Width - 8;
            foreach (var b in new[] { _cancel, _next, _back })
            {
                x -= b.Width + 6;
                b.Location = new Point(x, 8);
            }
        }

        public void Next()
        {
            var page = _selected;
            if (page == null || !page.AllowNext || !page.RaiseCommit()) return;
            if (IsLast(page))
            {
                if (_form != null && _form.Modal) _form.DialogResult = DialogResult.OK;
                return;
            }
            var next = page.NextPage ?? Pages[Pages.IndexOf(page) + 1];
            _history.Push(page);
            Show(next);
        }

        public void Back()
        {
            if (_history.Count > 0) Show(_history.Pop());
        }

        public void Cancel()
        {
            var e = new CancelEventArgs();
            Cancelling?.Invoke(this, e);
            if (!e.Cancel && _form != null && _form.Modal) _form.DialogResult = DialogResult.Cancel;
        }
    }
}
