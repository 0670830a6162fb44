using System.Drawing;
using System.Windows.Forms;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// A tool strip text box that takes the width its strip leaves over (an address field).
    /// </summary>
    public class ToolStripSpringTextBox : ToolStripTextBox
    {
        public override Size GetPreferredSize(Size constrainingSize)
        {
            ToolStrip owner = Owner;
            if (IsOnOverflow || owner == null || owner.Orientation == Orientation.Vertical)
                return DefaultSize;

            int width = owner.DisplayRectangle.Width;
            if (owner.OverflowButton.Visible)
                width -= owner.OverflowButton.Width + owner.OverflowButton.Margin.Horizontal;

            int springs = 0;
            foreach (ToolStripItem item in owner.Items)
            {
                if (item.IsOnOverflow || !item.Visible) continue;
                if (item is ToolStripSpringTextBox)
                {
                    springs++;
                    width -= item.Margin.Horizontal;
                }
                else
                    width -= item.Width + item.Margin.Horizontal;
            }
            // several spring boxes share the rest
            if (springs > 1) width /= springs;

            Size size = base.GetPreferredSize(constrainingSize);
            size.Width = width < DefaultSize.Width ? DefaultSize.Width : width;
            return size;
        }
    }
}
