/*
 * Draws tabs for SandDock document strips on top of the library's Office 2007 renderer. The
 * container background is left to the base class; each document tab gets its own shape, a curved
 * left edge built from Bezier segments, filled with a vertical gradient whose colours depend on
 * the tab state, then outlined, followed by an optional icon and the tab text.
 */
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using TD.SandDock;
using TD.SandDock.Rendering;

namespace CloudAdminUI.Helper
{
    /// <summary>
    /// Colored Tabs Renderer Class.
    /// </summary>
    public class ColoredTabsRenderer : Office2007Renderer
    {
        /// <summary>
        /// No custom drawing here; the base renderer paints the container background unchanged.
        /// </summary>
        protected override void DrawDockContainerBackground(Graphics graphics, DockContainer container, Rectangle bounds)
        {
            base.DrawDockContainerBackground(graphics, container, bounds);
        }
     
        protected override void DrawDocumentStripTab(Graphics graphics, 
            Rectangle bounds, 
            Rectangle contentBounds, 
            Image image, 
            string text, 
            Font font, 
            Color backColor, 
            Color foreColor, 
            DrawItemState state, 
            bool drawSeparator)
        {
           
            // High-quality compositing and smoothing keep the curved tab edge anti-aliased.
            graphics.CompositingQuality = CompositingQuality.HighQuality;
            graphics.SmoothingMode = SmoothingMode.HighQuality;


            // AddBeziers needs a start point plus three points per curve, so these 13 points give
            // 1 + 3 × 4 = four curves: the first rises from the bottom-left corner to bounds.Left
            // + 30 on the top edge, and the remaining ones run along the top to the right edge and
            // down to the bottom-right corner.
            Point[] pts = new Point[]
			{
				new Point(bounds.Left, bounds.Bottom),
				new Point(bounds.Left+ 20, bounds.Top-2),
				new Point(bounds.Left + 15, bounds.Top),
				new Point(bounds.Left + 30, bounds.Top),
				new Point(bounds.Left + 30, bounds.Top),
				new Point(bounds.Left + bounds.Width - 5, bounds.Top),
				new Point(bounds.Left + bounds.Width - 5, bounds.Top),
				new Point(bounds.Left + bounds.Width, bounds.Top),
				new Point(bounds.Left + bounds.Width, bounds.Top),
				new Point(bounds.Left + bounds.Width, bounds.Bottom),
				new Point(bounds.Left + bounds.Width, bounds.Bottom),
				new Point(bounds.Left + bounds.Width, bounds.Top),
				new Point(bounds.Left + bounds.Width, bounds.Bottom)
			};

            // Create a path that consists of bezier curves.
            GraphicsPath path = new GraphicsPath();
            path.AddBeziers(pts);

            // The region built from the path is used for the fill, while the path itself is used
            // for the outline.
            Region region = new Region(path);

            // Fill it.
            if (state == DrawItemState.Selected || state == DrawItemState.Default)
            {
                // Selected and default tabs get a vertical gradient from light gray down to a
                // lightened version of the back colour; the x coordinates are both 0, so the
                // colour changes only from top to bottom.
                LinearGradientBrush brush = new LinearGradientBrush(new Point(0, bounds.Top),
                    new Point(0, bounds.Top + bounds.Height), Color.LightGray, ControlPaint.Light(backColor));


                graphics.FillRegion(brush, region);
                graphics.DrawPath(new Pen(Color.FromArgb(160, 160, 160)), path);

                // A gray line one pixel above the bottom spans the full tab width, drawn only for
                // selected and default tabs.
                graphics.DrawLine(new Pen(System.Drawing.Color.FromArgb(160, 160, 160)), new System.Drawing.Point(bounds.Left, bounds.Bottom - 1), new System.Drawing.Point(bounds.Left + bounds.Width, bounds.Bottom - 1));
            }
            else
            {
                // All other states use a white-to-back-colour gradient with a darker outline and
                // no bottom line.
                LinearGradientBrush brush = new LinearGradientBrush(new Point(0, bounds.Top),
                    new Point(0, bounds.Top + bounds.Height), Color.White, backColor);

                graphics.FillRegion(brush, region);
                graphics.DrawPath(new Pen(Color.FromArgb(120,120,120)), path);
              
            }
            // With an icon, the image is placed 20 pixels in from the left and raised 7 pixels
            // above the vertical middle, and the text starts 42 pixels into the content bounds to
            // clear it; without one, the text starts at 22 pixels.
            if (image != null)
            {
                // draw tabpage image 
                graphics.DrawImage(image, new System.Drawing.Point(bounds.Left + 20, bounds.Top + bounds.Height / 2 - 7));
                graphics.DrawString(text, font, new System.Drawing.SolidBrush(foreColor), new PointF(contentBounds.Left + 42, contentBounds.Top + contentBounds.Height/2 - 5));           
            }
            else
            {
                graphics.DrawString(text, font, new System.Drawing.SolidBrush(foreColor), new PointF(contentBounds.Left + 22, contentBounds.Top + contentBounds.Height/2 - 5));           
            }
        }
    }
}
