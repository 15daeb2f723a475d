/*
 * Adds design-time behaviour to the custom list box. Hit testing hands the mouse to the control
 * only over list entries and records that result in a flag, which the cursor override then reads.
 * The window procedure watches the list box's add, insert, delete, reset and item-height messages.
 * It raises ItemsChanged or ItemHeightChanged with the message number before passing each message
 * on.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel.Design;
using System.Security.Permissions;
using System.Drawing.Design;

namespace Talbenor.Controls.Designers
{
    /// <summary>
    /// Carries the raw window message number that triggered the event, so one ItemsChanged handler
    /// can tell an add, insert, delete or reset apart.
    /// </summary>
    public class LBMsgEventArgsArgs : EventArgs
    {
        public int mnMsg;

        public LBMsgEventArgsArgs(int lnMsg)
        {
            mnMsg = lnMsg;
        }
    }

    [PermissionSet(SecurityAction.Demand, Name = "FullTrust")]
    public class ListboxControlDesigner : System.Windows.Forms.Design.ControlDesigner
    {
        public delegate void ItemsChangedHandler(object sender, LBMsgEventArgsArgs e);

        private const int LB_ADDSTRING = 0x180;
        private const int LB_INSERTSTRING = 0x181;
        private const int LB_DELETESTRING = 0x182;
        private const int LB_RESETCONTENT = 0x184;
        private const int LB_SETITEMHEIGHT = 0x1A0;

        public const int mnDEFAULT_ITEM_HEIGHT = 25;

        public event ItemsChangedHandler ItemsChanged;
        public event ItemsChangedHandler ItemHeightChanged;

        /// <summary>
        /// Written by every GetHitTest call and read by OnSetCursor: true when the last tested
        /// point lay over a list entry.
        /// </summary>
        private bool mbCursorIsOverEntries;

        public ListboxControlDesigner()
            : base()
        {
            this.mbCursorIsOverEntries = false;
        }

        /// <summary>
        /// The designer passes the point in screen coordinates, so it is converted before the
        /// lookup. Returning true lets the list box handle the mouse itself at design time. The
        /// designed control must be a Talbenor ListBox, because the cast throws otherwise.
        /// </summary>
        protected override bool GetHitTest(Point point)
        {
            Point hitPoint = Control.PointToClient(point);

            Talbenor.Windows.Controls.ListBox lbxControl = (Talbenor.Windows.Controls.ListBox)this.Control;

            if (lbxControl.GetIndexFromMouseLocation(hitPoint) < 0)
            {
                mbCursorIsOverEntries = false;
                return base.GetHitTest(point);
            }
            mbCursorIsOverEntries = true;
            return true;
        }

        protected override void OnSetCursor()
        {
            // The arrow cursor is set only when it is not already current; in that case, and
            // whenever the point is off the entries, the base designer picks the cursor.
            if (mbCursorIsOverEntries && this.Control.Cursor != Cursors.Arrow)
            {
                this.Control.Cursor = Cursors.Arrow;
            }
            else
            {
                base.OnSetCursor();
            }
        }

        protected override void OnContextMenu(int x, int y)
        {
            base.OnContextMenu(x, y);
        }

        protected override void WndProc(ref Message m)
        {
            // Adding, inserting, deleting and clearing entries all raise ItemsChanged.
            if (m.Msg == LB_ADDSTRING || m.Msg == LB_INSERTSTRING || m.Msg == LB_DELETESTRING || m.Msg == LB_RESETCONTENT )
            {
                LBMsgEventArgsArgs b = new LBMsgEventArgsArgs(m.Msg);
                OnItemChanged(b);
            }
            else if (m.Msg == LB_SETITEMHEIGHT)
            {
                LBMsgEventArgsArgs b = new LBMsgEventArgsArgs(m.Msg);
                OnItemHeightChanged(b);
            }
            // Both events fire before base.WndProc passes the message on, so handlers run before
            // the list box applies the change.
            base.WndProc(ref m);
        }

        protected void OnItemHeightChanged(LBMsgEventArgsArgs e)
        {
            if (ItemHeightChanged != null)
                ItemHeightChanged(this, e);
        }

        protected void OnItemChanged(LBMsgEventArgsArgs e)
        {
            if (ItemsChanged != null)
                ItemsChanged(this, e);
        }
    }
}
