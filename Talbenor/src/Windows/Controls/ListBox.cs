/*
 * Draws an owner-drawn list box whose rows can show a stretched hover image or selection image,
 * with the item text drawn on top. Mouse move, click and leave events keep the hovered row index
 * up to date and repaint the control when it changes. OnDrawItem reads that index to choose the
 * image. The design-time designer reuses the point-to-index lookup for its hit testing.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms.Design;
using System.ComponentModel;

using Talbenor.Controls.Designers;

namespace Talbenor.Windows.Controls
{
    [ToolboxItem(false)]
    [Designer(typeof(ListboxControlDesigner))]
    public class ListBox : System.Windows.Forms.ListBox
    {
        /// <summary>
        /// Order matters: OnDrawItem uses index 0 as the hover image and index 1 as the selection
        /// image.
        /// </summary>
        protected List<Image> maImages;
        /// <summary>
        /// -1 means no hovered row. The field starts at 0, so row 0 gets the hover image until a
        /// mouse event updates it.
        /// </summary>
        protected int mnMouseIndex;

        public int MouseIndex
        {
            get { return mnMouseIndex; }
            // The setter does not repaint; the new value shows at the next redraw.
            set { mnMouseIndex = value; }
        }
        public ListBox()
        {
            maImages = new List<Image>();

            maImages.Add(Properties.Resources.ListBoxHighlighted);
            maImages.Add(Properties.Resources.ListBoxSelected);

            // Fixed owner draw makes OnDrawItem paint every row at a single ItemHeight.
            this.DrawMode = DrawMode.OwnerDrawFixed;
        }
        /// <summary>
        /// The target row is computed from e.Bounds.Y, so it follows scrolling: with height 25,
        /// item 3 is drawn at y = 75 only while item 0 is the top visible row.
        /// </summary>
        protected void DrawImage(DrawItemEventArgs e, int lnSrcImgIndex, int lnTargetRectRenderIndex)
        {
            Image loImage = maImages[lnSrcImgIndex];

            // The source rectangle is the whole image and the target is the full client width by
            // ItemHeight. A 200x50 image is therefore scaled down to fill a 150x25 row.
            Rectangle loTargetRectSrc = new Rectangle(0, e.Bounds.Y, this.ClientSize.Width, ItemHeight);
            RectangleF loSrcRect = new RectangleF(0, 0, loImage.Width, loImage.Height);
            RectangleF loTargetRect = new RectangleF(loTargetRectSrc.X, loTargetRectSrc.Y, loTargetRectSrc.Width, loTargetRectSrc.Height);

            e.Graphics.DrawImage(loImage, loTargetRect, loSrcRect, GraphicsUnit.Pixel);
        }

        /// <summary>
        /// IndexFromPoint returns -1 (ListBox.NoMatches) for points that are not over an item.
        /// GetHitTest and the mouse handlers treat any negative result as "no entry".
        /// </summary>
        protected internal int GetIndexFromMouseLocation(Point lPtMouseLocation)
        {
            return this.IndexFromPoint(lPtMouseLocation);
        }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            base.OnDrawItem(e);

            // Windows can request a draw with Index -1, for example for focus on an empty list, so
            // no row is painted then.
            if (e.Index > -1 && this.Items.Count > 0)
            {
                // The hover image takes precedence: a row that is both hovered and selected shows
                // only the hover image.
                if (e.Index == mnMouseIndex)
                {
                    DrawImage(e, 0, e.Index);
                }
                else if ((e.State & DrawItemState.Selected) == DrawItemState.Selected)
                {
                    DrawImage(e, 1, e.Index);
                }

                RectangleF loItemRect = new Rectangle(0, e.Bounds.Y, this.ClientSize.Width, ItemHeight);

                // The text sits 2 pixels from the left and is centred vertically. With ItemHeight
                // 25 and font height 13, y = Top + 12.5 - 6 (integer 13/2) = Top + 6.5.
                e.Graphics.DrawString(this.Items[e.Index].ToString(), e.Font, Brushes.Black,
                    new PointF(
                    loItemRect.X + 2,
                    loItemRect.Top + loItemRect.Height / 2 - e.Font.Height / 2));
            }
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);

            // A click on empty space stores -1, which clears the hover image.
            int lnIndex = GetIndexFromMouseLocation(e.Location);

            mnMouseIndex = lnIndex;

            this.Invalidate();
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);

            int lnIndex = GetIndexFromMouseLocation(e.Location);

            // The control repaints only when the hovered row changes, not on every mouse move.
            if (lnIndex != mnMouseIndex)
            {
                mnMouseIndex = lnIndex;

                this.Invalidate();
            }
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);

            // Leaving the control clears the hover and repaints once, unless it was already
            // cleared.
            if (mnMouseIndex > -1)
            {
                mnMouseIndex = -1;

                this.Invalidate();
            }
        }
    }
}
