// Stand-in for the commercial docking library TD.SandDock (namespace TD.SandDock.Rendering), written from the
// project's calls: the renderer that the manager uses to paint document tabs and container backgrounds, which
// 003's ColoredTabsRenderer derives from, and the border style of a dock window.
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace TD.SandDock.Rendering
{
    /// <summary>Border drawn around a dock window's content.</summary>
    public enum BorderStyle { None, Flat }

    /// <summary>Paints the parts of the docking surface; the manager calls it from its tab strips and containers.</summary>
    public abstract class RendererBase
    {
        internal void PaintBackground(Graphics graphics, DockContainer container, Rectangle bounds)
        {
            DrawDockContainerBackground(graphics, container, bounds);
        }

        internal void PaintTab(Graphics graphics, bool document, Rectangle bounds, Image image, string text, Font font,
            Color backColor, Color foreColor, bool selected)
        {
            Rectangle content = Rectangle.Inflate(bounds, -3, -2);
            DrawItemState state = selected ? DrawItemState.Selected : DrawItemState.None;
            if (document)
            {
                DrawDocumentStripTab(graphics, bounds, content, image, text, font, backColor, foreColor, state, !selected);
                return;
            }
            // Tool-window tabs (docked at the sides) are drawn plainly.
            using (Brush back = new SolidBrush(selected ? SystemColors.Window : SystemColors.Control))
                graphics.FillRectangle(back, bounds);
            DrawImageAndText(graphics, content, image, text, font, SystemColors.ControlText);
        }

        protected virtual void DrawDockContainerBackground(Graphics graphics, DockContainer container, Rectangle bounds)
        {
            Color color = container is DocumentContainer ? SystemColors.AppWorkspace : SystemColors.Control;
            using (Brush brush = new SolidBrush(color))
                graphics.FillRectangle(brush, bounds);
        }

        protected virtual void DrawDocumentStripTab(Graphics graphics, Rectangle bounds, Rectangle contentBounds, Image image,
            string text, Font font, Color backColor, Color foreColor, DrawItemState state, bool drawSeparator)
        {
            using (Brush back = new SolidBrush(state == DrawItemState.Selected ? SystemColors.Window : backColor))
                graphics.FillRectangle(back, bounds);
            if (drawSeparator)
                graphics.DrawLine(SystemPens.ControlDark, bounds.Right - 1, bounds.Top + 3, bounds.Right - 1, bounds.Bottom - 3);
            DrawImageAndText(graphics, contentBounds, image, text, font, foreColor);
        }

        internal static void DrawImageAndText(Graphics graphics, Rectangle bounds, Image image, string text, Font font, Color color)
        {
            int x = bounds.Left + 2;
            if (image != null)
            {
                graphics.DrawImage(image, new Rectangle(x, bounds.Top + (bounds.Height - 16) / 2, 16, 16));
                x += 20;
            }
            TextRenderer.DrawText(graphics, text, font, new Rectangle(x, bounds.Top, bounds.Right - x, bounds.Height), color,
                TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
        }
    }

    /// <summary>Office 2007 look: blue gradients behind containers and on tabs.</summary>
    public class Office2007Renderer : RendererBase
    {
        static readonly Color Light = Color.FromArgb(227, 239, 255), Dark = Color.FromArgb(175, 210, 255);

        protected override void DrawDockContainerBackground(Graphics graphics, DockContainer container, Rectangle bounds)
        {
            if (bounds.Width <= 0 || bounds.Height <= 0)
                return;
            using (Brush brush = new LinearGradientBrush(bounds, Light, Dark, LinearGradientMode.Vertical))
                graphics.FillRectangle(brush, bounds);
        }

        protected override void DrawDocumentStripTab(Graphics graphics, Rectangle bounds, Rectangle contentBounds, Image image,
            string text, Font font, Color backColor, Color foreColor, DrawItemState state, bool drawSeparator)
        {
            Color top = state == DrawItemState.Selected ? Color.White : Light;
            using (Brush brush = new LinearGradientBrush(bounds, top, state == DrawItemState.Selected ? backColor : Dark,
                LinearGradientMode.Vertical))
                graphics.FillRectangle(brush, bounds);
            using (Pen pen = new Pen(Color.FromArgb(101, 147, 207)))
                graphics.DrawRectangle(pen, bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1);
            DrawImageAndText(graphics, contentBounds, image, text, font, foreColor);
        }
    }
}
