using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;

namespace Talbenor.Windows.Controls
{
    partial class ListboxPanelControl
    {
        private SplitContainer splitContainerParent;
        private ListBox listBox;

        private void InitializeComponent()
        {
            this.splitContainerParent = new SplitContainer();
            this.listBox = new ListBox();
            ((ISupportInitialize)(this.splitContainerParent)).BeginInit();
            this.splitContainerParent.Panel1.SuspendLayout();
            this.splitContainerParent.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainerParent
            // 
            this.splitContainerParent.BorderStyle = BorderStyle.FixedSingle;
            this.splitContainerParent.Dock = DockStyle.Fill;
            this.splitContainerParent.IsSplitterFixed = true;
            this.splitContainerParent.Location = new Point(0, 0);
            this.splitContainerParent.Margin = new Padding(0);
            this.splitContainerParent.Name = "splitContainerParent";
            this.splitContainerParent.Panel1.Controls.Add(this.listBox);
            this.splitContainerParent.Size = new Size(392, 274);
            this.splitContainerParent.SplitterDistance = this.SplitterDistance;
            this.splitContainerParent.SplitterWidth = 1;
            this.splitContainerParent.TabIndex = 0;
            // 
            // listBox
            // 
            this.listBox.Dock = DockStyle.Fill;
            this.listBox.DrawMode = DrawMode.OwnerDrawFixed;
            this.listBox.IntegralHeight = false;
            this.listBox.ItemHeight = 25;
            this.listBox.Location = new Point(0, 0);
            this.listBox.Name = "listBox";
            this.listBox.Size = new Size(117, 272);
            this.listBox.TabIndex = 0;
            this.listBox.SelectedIndexChanged += new EventHandler(this.listBox_SelectedIndexChanged);
            // 
            // ListboxPanelControl
            // 
            this.Controls.Add(this.splitContainerParent);
            this.Name = "ListboxPanelControl";
            this.Size = new Size(392, 274);
            this.splitContainerParent.Panel1.ResumeLayout(false);
            ((ISupportInitialize)(this.splitContainerParent)).EndInit();
            this.splitContainerParent.ResumeLayout(false);
            this.ResumeLayout(false);

            m_changeService = (IComponentChangeService)this.GetService(typeof(IComponentChangeService));
        }
    }
}
