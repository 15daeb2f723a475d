// ListboxPanelExample: the hosting part of a forms designer for ListboxPanelControl, and no more.
// A DesignSurface with a Form root holds a ListboxPanelControl made through
// IDesignerHost.CreateComponent, shown in a window, so that ListboxPanelControlDesigner's
// right-click menu (add, remove, rename, promote, demote) and its clicks on entries work on it.
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Windows.Forms;
using Talbenor.Windows.Controls;

namespace Talbenor.Example
{
    /// <summary>
    /// Mono's designer host has no INameCreationService, so the host names new components:
    /// the type name and the first free number (Panel1, Panel2...).
    /// </summary>
    public class NameService : INameCreationService
    {
        public string CreateName(IContainer container, Type dataType)
        {
            int i = 1;
            while (container != null && container.Components[dataType.Name + i] != null)
                i++;
            return dataType.Name + i;
        }

        public bool IsValidName(string name)
        {
            return !string.IsNullOrEmpty(name);
        }

        public void ValidateName(string name)
        {
            if (!IsValidName(name))
                throw new ArgumentException("Invalid name: " + name);
        }
    }

    /// <summary>
    /// Mono's ControlDesigner routes only the designed control's own window to its designer, and
    /// passes GetHitTest the message's client point. A designer on Windows also gets the mouse
    /// messages of the control's child windows that have no designer of their own, with screen
    /// points. This filter hands those to the designer, as the list sits in such a child window.
    /// </summary>
    public class ChildMouseToDesigner : IMessageFilter
    {
        private readonly Control mDesigned;

        public ChildMouseToDesigner(Control designed)
        {
            mDesigned = designed;
        }

        public bool PreFilterMessage(ref Message m)
        {
            Control owner = Control.FromHandle(m.HWnd);
            Control window = owner;
            while (owner != null && owner.Site == null)
                owner = owner.Parent;
            if (m.Msg >= 0x200 && m.Msg <= 0x209 && owner == mDesigned && window != mDesigned)
            {
                int lParam = m.LParam.ToInt32();
                Point screen = window.PointToScreen(new Point((short)lParam, (short)(lParam >> 16)));
                Message toDesigner = Message.Create(mDesigned.Handle, m.Msg, m.WParam, (IntPtr)((screen.Y << 16) | (screen.X & 0xFFFF)));
                mDesigned.WindowTarget.OnMessage(ref toDesigner);
            }
            return false;
        }
    }

    public static class Program
    {
        /// <summary>
        /// The window: the design surface's view, its root Form holding the ListboxPanelControl.
        /// Closing the window disposes the surface.
        /// </summary>
        public static Form Window(out ListboxPanelControl control)
        {
            ServiceContainer services = new ServiceContainer();
            services.AddService(typeof(INameCreationService), new NameService());

            DesignSurface surface = new DesignSurface(services);
            surface.BeginLoad(typeof(Form));
            IDesignerHost host = (IDesignerHost)surface.GetService(typeof(IDesignerHost));
            Form root = (Form)host.RootComponent;
            root.Text = "Right-click the list";
            root.Size = new Size(520, 360);

            control = (ListboxPanelControl)host.CreateComponent(typeof(ListboxPanelControl));
            control.Dock = DockStyle.Fill;
            root.Controls.Add(control);

            Control view = (Control)surface.View;
            view.Dock = DockStyle.Fill;
            Form window = new Form();
            window.Text = "ListboxPanelControl at design time";
            window.ClientSize = new Size(560, 400);
            window.Controls.Add(view);
            window.Disposed += delegate { surface.Dispose(); };
            return window;
        }

        [STAThread]
        public static void Main()
        {
            ListboxPanelControl control;
            Form window = Window(out control);
            Application.AddMessageFilter(new ChildMouseToDesigner(control));
            Application.Run(window);
        }
    }
}
