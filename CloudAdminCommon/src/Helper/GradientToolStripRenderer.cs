using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// Paints a tool strip with a vertical gradient between two colours and its texts in one
    /// colour.
    /// </summary>
    public class GradientToolStripRenderer : ToolStripProfessionalRenderer
    {
        private Color m_StartColor;
        private Color m_EndColor;
        private Color m_TextColor;

        public GradientToolStripRenderer(Color startColor, Color endColor, Color textColor)
        {
            m_StartColor = startColor;
            m_EndColor = endColor;
            m_TextColor = textColor;
            RoundedEdges = false;
        }

        protected override void OnRenderToolStripBackground(ToolStripRenderEventArgs e)
        {
            if (e.ToolStrip is ToolStripDropDown || e.AffectedBounds.Width <= 0 || e.AffectedBounds.Height <= 0)
            {
                base.OnRenderToolStripBackground(e);
                return;
            }
            using (LinearGradientBrush brush = new LinearGradientBrush(e.AffectedBounds, m_StartColor, m_EndColor, LinearGradientMode.Vertical))
                e.Graphics.FillRectangle(brush, e.AffectedBounds);
        }

        protected override void OnRenderToolStripBorder(ToolStripRenderEventArgs e)
        {
            if (e.ToolStrip is ToolStripDropDown)
                base.OnRenderToolStripBorder(e);
        }

        protected override void OnRenderItemText(ToolStripItemTextRenderEventArgs e)
        {
            if (!(e.ToolStrip is ToolStripDropDown))
                e.TextColor = m_TextColor;
            base.OnRenderItemText(e);
        }
    }
}
