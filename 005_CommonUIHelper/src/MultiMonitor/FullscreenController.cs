using System;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace CommonUIHelper.MultiMonitor
{
	/// <summary>
	/// Remote Desktop style fullscreen mode for Windows Forms
	/// </summary>
	public class FullscreenController : IDisposable
	{
		/// <summary>
		/// Does the window-level fullscreen work for the target form; this class adds only the top
		/// bar and its auto show/hide.
		/// </summary>
		private FullscreenTools m_tools;
		private Form m_target;
		private Timer m_timer;
		private FullscreenBar m_bar;
		private bool m_barVisible;
		private bool m_barPin;
		private int m_barDragX;
		private bool m_barDrag;
		private bool m_animateFadeIn;
		private bool m_animateFadeOut;
        /// <summary>
        /// Used only when Fullscreen is called with rdpMultiMon true and allScreens false, and only
        /// if set to something other than Rectangle.Empty; otherwise the current monitor is used.
        /// </summary>
        public Rectangle MultiMonBounds = Rectangle.Empty;
	
		// --------------------------------------- CONSTRUCTOR

		/// <summary>
		/// Create a new Remote Desktop style fullscreen mode for Windows Forms
		/// </summary>
		/// <param name="target">Target form to make fullscreen</param>
		public FullscreenController(Form target)
		{
			// Create reference to target form
			m_target = target;
			// Every resize re-centres the bar, including the one caused by entering fullscreen.
			m_target.Resize += new EventHandler(m_target_Resize);
			// Disposing the form also stops the timer and disposes the bar, so no tick runs
			// against a disposed control.
			m_target.Disposed += new EventHandler(m_target_Disposed);

			// Create top bar for fullscreen mode
			m_bar = new FullscreenBar();
			m_bar.BackColor = Color.Transparent;
			m_bar.Title = m_target.Text;
			m_bar.TogglePinClicked += new EventHandler(m_bar_TogglePinClicked);
			m_bar.MouseDown += new MouseEventHandler(m_bar_MouseDown);
			m_bar.MouseMove += new MouseEventHandler(m_bar_MouseMove);
			m_bar.MouseUp += new MouseEventHandler(m_bar_MouseUp);
			// As a child of the form, the bar's Top and Left are relative to the form's client
			// area, so Top 0 is the form's top edge.
			m_target.Controls.Add(m_bar);
			// Keeps the bar above the form's other child controls.
			m_bar.BringToFront();

			// Create multi monitor fullscreen tools
			m_tools = new FullscreenTools(m_target);

			// Create timer for top bar auto show/hide
			m_timer = new Timer();
			m_timer.Interval = 33; // 30 times per second
			m_timer.Tick += new EventHandler(m_timer_Tick);
		}

		/// <summary>
		/// Get top bar control
		/// </summary>
		public FullscreenBar Bar
		{
			get { return m_bar; }
		}

		// --------------------------------------- TOP BAR DRAG CODE

		private void m_bar_MouseDown(object sender, MouseEventArgs e)
		{
			if( e.Button == MouseButtons.Left )
			{
				// Remember where inside the bar it was grabbed, so that point stays under the
				// cursor while dragging.
				m_barDragX = e.X;
				m_barDrag = true;
			}
		}

		private void m_bar_MouseMove(object sender, MouseEventArgs e)
		{
			if ((m_barDrag == true) && (e.Button == MouseButtons.Left))
			{
				Control c = (Control)sender;

				// e.X is relative to the bar. For example, Left 100 grabbed at X 50 with the mouse
				// now at X 70 gives a new Left of 120.
				int newLeft = c.Left + (e.X - m_barDragX);
				if( newLeft < 0 )
				{
					// Hit left edge
					newLeft = 0;
				}
				else if( (newLeft+c.Width) > m_target.Width )
				{
					// Hit right edge
					newLeft = m_target.Width - c.Width;
				}

				c.Left = newLeft;
			}
		}		

		private void m_bar_MouseUp(object sender, MouseEventArgs e)
		{
			if( e.Button == MouseButtons.Left )
			{
				m_barDrag = false;
			}
		}

		// --------------------------------------- TOP BAR CLICK EVENTS

		private void m_bar_TogglePinClicked(object sender, EventArgs e)
		{
			TogglePin();
		}

		private void m_bar_ToggleFullscreenClicked(object sender, EventArgs e)
		{
			ToggleFullscreen();
		}

		// --------------------------------------- FORM EVENTS

		private void m_target_Disposed(object sender, EventArgs e)
		{
			Dispose();
		}

		private void m_target_Resize(object sender, EventArgs e)
		{
			RepositionBar();
		}

		// --------------------------------------- POSITIONING

		/// <summary>
		/// Whenever the app changes monitors we need
		/// to reposition the top bar.
		/// </summary>
		private void RepositionBar()
		{
            // Fixed 600 px width, centred. A 1920 px wide form gives Left = 960 - 300 = 660.
            m_bar.Width = 600;
			m_bar.Left = (m_target.Width/2)-(m_bar.Width/2);
		}

		/// <summary>
		/// Make bar visible near top of screen
		/// </summary>
		private void MakeBarVisible()
		{
			m_bar.Top = 0;
			m_barVisible = true;
		}

		/// <summary>
		/// Make bar invisible near top of screen
		/// </summary>
		private void MakeBarInvisible()
		{
			// Hidden means parked 5 px above its own height, so no edge of it shows.
			m_bar.Top = -m_bar.Height - 5;
			m_barVisible = false;
		}

		// --------------------------------------- ANIMATION

		/// <summary>
		/// Animate the fadeout of the top bar
		/// </summary>
		private void AnimateFadeOut()
		{
			// 4 px per 33 ms tick is about 120 px per second.
			m_bar.Top -= 4;
			// Steps of 4 can overshoot the hidden position; MakeBarInvisible snaps it back to the
			// exact value.
			if( m_bar.Top <= -m_bar.Height - 5 )
			{
				MakeBarInvisible();
				m_animateFadeOut = false;
			}
		}

		/// <summary>
		/// Animate the fadein of the top bar
		/// </summary>
		private void AnimateFadeIn()
		{
			// Steps of 4 can pass 0; MakeBarVisible snaps Top back to 0.
			m_bar.Top += 4;
			if( m_bar.Top >= 0 )
			{
				MakeBarVisible();
				m_animateFadeIn = false;
			}
		}

		// --------------------------------------- TOP BAR AUTO SHOW CODE

		private void m_timer_Tick(object sender, EventArgs e)
		{
			// A running slide finishes before the cursor is checked again. Only one of the two
			// flags is set at a time here.
			if( (m_animateFadeIn == true) || (m_animateFadeOut == true) )
			{
				// Animate our magic top bar
				if( m_animateFadeIn == true )
					AnimateFadeIn();
				else if( m_animateFadeOut == true )
					AnimateFadeOut();
			}
			else
			{
				// Check to see if we should slideout our top bar (win7/lion style)
				if( ((Cursor.Position.Y <= Screen.FromControl(m_target).Bounds.Top + 3) && Cursor.Position.X >= m_target.Bounds.Left && Cursor.Position.X <= m_target.Bounds.Right) && 
					m_barVisible == false && m_tools.IsFullscreen == true )
				{
					// Slide in only when the cursor is within 3 px of the monitor's top,
					// horizontally over the form, the bar is hidden and the form is fullscreen.
					m_animateFadeIn = true;
				}
				else
				{
					// Hide our top bar
					if( ((Cursor.Position.Y < Screen.FromControl(m_target).Bounds.Top + m_bar.Height + 3) && Cursor.Position.X >= m_target.Bounds.Left && Cursor.Position.X <= m_target.Bounds.Right) ||
						m_barVisible == false || m_tools.IsFullscreen == false )
					{
						// Don't animate our top bar, we are good
					}
					else
					{
						// The bar stays while the cursor is within its height plus 3 px of the
						// top. Otherwise a visible bar in fullscreen slides out.
						m_animateFadeOut = true;
					}
				}
			}
		}

		// --------------------------------------- DISPLAY RELATED METHODS

		/// <summary>
		/// Toggle a form between windowed and fullscreen
		/// </summary>
		public void ToggleFullscreen()
		{
			if (m_tools.IsFullscreen == true)
			{
				Restore();
			}
			else
			{
				Fullscreen();
			}
		}

		/// <summary>
		/// Make a form fullscreen on the current monitor
		/// </summary>
		public void Fullscreen()
		{
			// Current monitor, whole bounds including the taskbar, bar unpinned, no Remote Desktop
			// bounds.
			Fullscreen(false, false,false, false );
		}

		/// <summary>
		/// Make a form fullscreen on all monitors with advanced options
		/// </summary>
		/// <param name="allScreens">True = all monitors, false = single monitor</param>
		/// <param name="onlyWorkArea">True = only the work area, false = entire monitor</param>
		public void Fullscreen( bool allScreens, bool onlyWorkArea, bool pin, bool rdpMultiMon )
		{
			// Check for disposed controls
			if (m_target == null || m_target.IsDisposed == true) return;

			// Set fullscreen bar title
			m_bar.Title = m_target.Text;

			// Get the correct bounds
			Rectangle bounds = Rectangle.Empty;
			// allScreens takes precedence over rdpMultiMon and onlyWorkArea.
			if (allScreens == true)
			{
				// Find the top left most monitor
				Screen topLeft = MonitorTools.GetEdgeMonitor(MonitorTools.EdgeSide.TopLeft);
				if( topLeft != null )
				{
					// Use the overall bounds (minus the taskbar)
					// Fix the X/Y for broken multi-monitor displays
					Rectangle primBounds = topLeft.Bounds;
					// The origin comes from the top-left monitor and the size from the combined
					// bounds of all monitors.
					bounds = new Rectangle(primBounds.Location, MonitorTools.GetOverallMonitorBounds().Size);
				}
				else
				{
					bounds = MonitorTools.GetOverallMonitorBounds();
				}
			}
			else if( rdpMultiMon == true && MultiMonBounds != Rectangle.Empty )
			{
                // This is a hack for Remote Desktop
                bounds = MultiMonBounds;
            }
			else
			{
				// WorkingArea leaves out the taskbar; Bounds covers the whole monitor.
				bounds = (onlyWorkArea == false ? Screen.FromControl(m_target).Bounds : Screen.FromControl(m_target).WorkingArea);
			}

			// Perform fullscreen
			m_tools.Fullscreen(bounds);

			// Setup the top bar for the given fullscreen setings
			if (pin == true)
			{
				// Pinned: the bar shows at once and the timer is stopped, so it never auto-hides.
				MakeBarVisible();
				Pin();
			}
			else
			{
				// Unpinned: the bar starts hidden and the timer polls the cursor to slide it in.
				MakeBarInvisible();
				UnPin();
				m_timer.Start();
			}

            // Position the bar
			RepositionBar();
		}

		/// <summary>
		/// Restore a form from its fullscreen state
		/// </summary>
		public void Restore()
		{
			// Perform restore
			m_tools.Restore();

			// Make the top bar hide
			MakeBarInvisible();
			UnPin();
			// Stopping the timer keeps the bar from sliding back in once the form is windowed.
			m_timer.Stop();
		}

		// --------------------------------------- TOP BAR PIN

		/// <summary>
		/// Make the top bar remain pinned to the top of the screen or hide automatically when not in use
		/// </summary>
		private void TogglePin()
		{
			if (m_barPin == false)
			{
				Pin();
			}else
			{
				UnPin();
			}
		}

		private void UnPin()
		{
			// An unpinned bar depends on the timer for auto show/hide.
			m_timer.Start();
			m_barPin = false;
			m_bar.PinChecked = m_barPin;
		}

		private void Pin()
		{
			if (m_barVisible == false)
				AnimateFadeIn();
			// With the timer stopped, a pinned bar is never slid out.
			m_timer.Stop();
			m_barPin = true;
			m_bar.PinChecked = m_barPin;
		}
		/// <summary>
		/// Return whether we are in fullscreen mode
		/// </summary>
		public bool IsFullscreen
		{
			get
			{
				return m_tools.IsFullscreen;
			}
		}

		// --------------------------------------- DISPOSE

		/// <summary>
		/// Dispose
		/// </summary>
		public void Dispose()
		{
			// Stop the timer first, so no tick touches the bar after it is disposed.
			m_timer.Stop();
			m_bar.Dispose();
		}
	}
}
