using System.Drawing;
using System.Windows.Forms;

namespace CommonUIHelper.MultiMonitor
{
	/// <summary>
	/// Does the window-level fullscreen work for a form: borderless over the given bounds, and back to the form's
	/// border, state and bounds from before.
	/// </summary>
	public class FullscreenTools
	{
		private Form m_target;
		private FormBorderStyle m_borderStyle;
		private FormWindowState m_windowState;
		private Rectangle m_bounds;
		private bool m_topMost;
		private bool m_isFullscreen;

		public FullscreenTools(Form target)
		{
			m_target = target;
		}

		public bool IsFullscreen
		{
			get { return m_isFullscreen; }
		}

		public void Fullscreen(Rectangle bounds)
		{
			if (m_isFullscreen == false)
			{
				m_borderStyle = m_target.FormBorderStyle;
				m_windowState = m_target.WindowState;
				m_bounds = m_target.Bounds;
				m_topMost = m_target.TopMost;
			}
			m_target.WindowState = FormWindowState.Normal;
			m_target.FormBorderStyle = FormBorderStyle.None;
			m_target.Bounds = bounds;
			m_target.TopMost = true;
			m_isFullscreen = true;
		}

		public void Restore()
		{
			if (m_isFullscreen == false)
				return;
			m_target.TopMost = m_topMost;
			m_target.FormBorderStyle = m_borderStyle;
			m_target.Bounds = m_bounds;
			m_target.WindowState = m_windowState;
			m_isFullscreen = false;
		}
	}
}
