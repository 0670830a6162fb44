using System.Windows.Forms;

namespace CommonUIHelper.UserActivityMonitor
{
	/// <summary>
	/// Raises KeyDown for the keys pressed in the program's own windows (a message filter of the application; this
	/// platform gives no system-wide keyboard hook).
	/// </summary>
	public static class HookManager
	{
		private const int WM_KEYDOWN = 0x100;
		private const int WM_SYSKEYDOWN = 0x104;
		private static KeyEventHandler m_keyDown;
		private static readonly KeyFilter m_filter = new KeyFilter();

		public static event KeyEventHandler KeyDown
		{
			add
			{
				if (m_keyDown == null)
					Application.AddMessageFilter(m_filter);
				m_keyDown += value;
			}
			remove
			{
				m_keyDown -= value;
				if (m_keyDown == null)
					Application.RemoveMessageFilter(m_filter);
			}
		}

		private class KeyFilter : IMessageFilter
		{
			public bool PreFilterMessage(ref Message m)
			{
				KeyEventHandler handler = m_keyDown;
				if (handler == null || (m.Msg != WM_KEYDOWN && m.Msg != WM_SYSKEYDOWN))
					return false;
				KeyEventArgs e = new KeyEventArgs((Keys)(int)(long)m.WParam | Control.ModifierKeys);
				handler(null, e);
				return e.Handled;
			}
		}
	}
}
