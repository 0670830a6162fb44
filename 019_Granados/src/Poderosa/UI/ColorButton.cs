/*
 * A WinForms button that paints its own face: a swatch of the selected color, a separator and a
 * small drop-down arrow. Clicking opens a palette dialog just below the button. Accepting a color
 * stores it and raises ColorChanged.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace Poderosa.UI
{
	public class ColorButton : Button
	{
		public delegate void NewColorEventHandler(object sender, Color newcolor);

        private Color _selectedColor;
        public Color SelectedColor
        {
            get { return _selectedColor; }
            set { _selectedColor = value; }
        }

		public event NewColorEventHandler ColorChanged;

		public ColorButton()
			: base()
		{
			BackColor = System.Drawing.SystemColors.Control;
			FlatStyle = System.Windows.Forms.FlatStyle.Standard;
			// UserPaint lets OnPaint draw the swatch and arrow over the base rendering.
			SetStyle(System.Windows.Forms.ControlStyles.UserPaint, true);
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint (e);
			Graphics g = e.Graphics;
			Rectangle cr = ClientRectangle;
			// The swatch is inset 3 px and leaves 15 px on the right for the arrow. For an 80x24
			// client area, the swatch is (3,3,61,17).
			Rectangle rect = new Rectangle(3, 3, cr.Width - 3 - 15 - 1, cr.Height - 6 - 1);

            // When disabled, the swatch is filled with the back color, hiding the selection.
            SolidBrush cbrush = new SolidBrush(Enabled ? _selectedColor : BackColor);
			g.FillRectangle(cbrush, rect);

			g.DrawRectangle(SystemPens.ControlDarkDark, rect);

			Pen tripairpen = new Pen(Enabled ? Color.Black : SystemColors.ControlDark);
			// Three stacked lines form a down-pointing arrow. At 80x24 they run x 71–75 on y 11, x
			// 72–74 on y 12, and x 73 from y 12 to 13.
			Point p1 = new Point(cr.Width - 9, cr.Height / 2 - 1);
			Point p2 = new Point(cr.Width - 5, cr.Height / 2 - 1);
			g.DrawLine(tripairpen, p1, p2);

			p1 = new Point(cr.Width - 8, cr.Height / 2);
			p2 = new Point(cr.Width - 6, cr.Height / 2);
			g.DrawLine(tripairpen, p1, p2);

			p1 = new Point(cr.Width - 7, cr.Height / 2);
			p2 = new Point(cr.Width - 7, cr.Height / 2 + 1);
			g.DrawLine(tripairpen, p1, p2);
			tripairpen.Dispose();

			// A dark line and a light line side by side draw an etched separator between the
			// swatch and the arrow.
			p1 = new Point(cr.Width - 12, 4);
			p2 = new Point(cr.Width - 12, cr.Height - 5);
			g.DrawLine(SystemPens.ControlDark, p1, p2);

			p1 = new Point(cr.Width - 11, 4);
			p2 = new Point(cr.Width - 11, cr.Height - 5);
			g.DrawLine(SystemPens.ControlLightLight, p1, p2);
			cbrush.Dispose();
		}

		protected override void OnClick(EventArgs e)
		{
			// Button-local (0, Height) converted to screen coordinates places the dialog under the
			// button's bottom-left corner.
			Point p = PointToScreen(new Point(0, Height));
			ColorPaletteDialog dlg = new ColorPaletteDialog(p.X, p.Y);
			dlg.ShowDialog(FindForm());

			// A canceled dialog leaves the color unchanged. This override never calls
			// base.OnClick, so ColorChanged rather than Click is how a pick is observed.
			if (dlg.DialogResult == System.Windows.Forms.DialogResult.OK)
			{
				_selectedColor = dlg.Color;
				if (ColorChanged != null)
					ColorChanged(this, dlg.Color);
			}

			Invalidate();

			dlg.Dispose();
		}
	}
}
