using System;
using System.Drawing;
using System.Windows.Forms;

namespace CommonUIHelper.MultiMonitor
{
	/// <summary>
	/// The bar at the top of a fullscreen window: icon, title, and the pin, minimize, restore and close buttons.
	/// </summary>
	public class FullscreenBar : UserControl
	{
		private PictureBox m_icon = new PictureBox();
		private Label m_title = new Label();
		private CheckBox m_pin = new CheckBox();
		private Button m_minimize = new Button();
		private Button m_toggle = new Button();
		private Button m_close = new Button();

		public event EventHandler TogglePinClicked;
		public event EventHandler MinimizeClicked;
		public event EventHandler ToggleFullscreenClicked;
		public event EventHandler CloseClicked;
		public event EventHandler TitleDoubleClicked;

		public FullscreenBar()
		{
			Height = 26;
			Width = 600;
			m_icon.Size = new Size(16, 16);
			m_icon.Location = new Point(5, 5);
			m_icon.SizeMode = PictureBoxSizeMode.StretchImage;
			m_pin.Appearance = Appearance.Button;
			m_pin.Text = "Pin";
			m_minimize.Text = "_";
			m_toggle.Text = "[]";
			m_close.Text = "X";
			int right = 0;
			foreach (Control c in new Control[] { m_close, m_toggle, m_minimize, m_pin })
			{
				c.Size = new Size(c == m_pin ? 40 : 26, 22);
				right += c.Width + 2;
				c.Location = new Point(Width - right, 2);
				c.Anchor = AnchorStyles.Top | AnchorStyles.Right;
			}
			m_title.TextAlign = ContentAlignment.MiddleCenter;
			m_title.Location = new Point(26, 2);
			m_title.Size = new Size(Width - right - 30, 22);
			m_title.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			// The title passes mouse actions on to the bar, so the bar can be dragged by its title.
			m_title.MouseDown += delegate(object s, MouseEventArgs e) { OnMouseDown(Translate(e)); };
			m_title.MouseMove += delegate(object s, MouseEventArgs e) { OnMouseMove(Translate(e)); };
			m_title.MouseUp += delegate(object s, MouseEventArgs e) { OnMouseUp(Translate(e)); };
			m_title.DoubleClick += delegate { Raise(TitleDoubleClicked); };
			m_pin.Click += delegate { Raise(TogglePinClicked); };
			m_minimize.Click += delegate { Raise(MinimizeClicked); };
			m_toggle.Click += delegate { Raise(ToggleFullscreenClicked); };
			m_close.Click += delegate { Raise(CloseClicked); };
			Controls.AddRange(new Control[] { m_icon, m_title, m_pin, m_minimize, m_toggle, m_close });
		}

		private MouseEventArgs Translate(MouseEventArgs e)
		{
			return new MouseEventArgs(e.Button, e.Clicks, e.X + m_title.Left, e.Y + m_title.Top, e.Delta);
		}

		private void Raise(EventHandler handler)
		{
			if (handler != null)
				handler(this, EventArgs.Empty);
		}

		public string Title
		{
			get { return m_title.Text; }
			set { m_title.Text = value; }
		}

		public Image IconImage
		{
			get { return m_icon.Image; }
			set { m_icon.Image = value; }
		}

		public bool PinChecked
		{
			get { return m_pin.Checked; }
			set { m_pin.Checked = value; }
		}
	}
}
