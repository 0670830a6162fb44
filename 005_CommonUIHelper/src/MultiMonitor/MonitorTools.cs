using System.Drawing;
using System.Windows.Forms;

namespace CommonUIHelper.MultiMonitor
{
	/// <summary>
	/// Facts about the monitors of this machine.
	/// </summary>
	public static class MonitorTools
	{
		public enum EdgeSide
		{
			TopLeft,
			TopRight,
			BottomLeft,
			BottomRight
		}

		public static int GetMonitorCount()
		{
			return Screen.AllScreens.Length;
		}

		/// <summary>
		/// The rectangle that holds every monitor.
		/// </summary>
		public static Rectangle GetOverallMonitorBounds()
		{
			Rectangle bounds = Rectangle.Empty;
			foreach (Screen screen in Screen.AllScreens)
				bounds = bounds.IsEmpty ? screen.Bounds : Rectangle.Union(bounds, screen.Bounds);
			return bounds;
		}

		/// <summary>
		/// The monitor nearest to the given corner of the overall bounds.
		/// </summary>
		public static Screen GetEdgeMonitor(EdgeSide side)
		{
			Rectangle all = GetOverallMonitorBounds();
			Point corner = new Point(side == EdgeSide.TopLeft || side == EdgeSide.BottomLeft ? all.Left : all.Right,
				side == EdgeSide.TopLeft || side == EdgeSide.TopRight ? all.Top : all.Bottom);
			Screen best = null;
			long bestDistance = long.MaxValue;
			foreach (Screen screen in Screen.AllScreens)
			{
				Rectangle b = screen.Bounds;
				long dx = (side == EdgeSide.TopLeft || side == EdgeSide.BottomLeft ? b.Left : b.Right) - corner.X;
				long dy = (side == EdgeSide.TopLeft || side == EdgeSide.TopRight ? b.Top : b.Bottom) - corner.Y;
				if (dx * dx + dy * dy < bestDistance)
				{
					bestDistance = dx * dx + dy * dy;
					best = screen;
				}
			}
			return best;
		}

		/// <summary>
		/// True where every monitor has the same size and they lie side by side in one row.
		/// </summary>
		public static bool SymetricMonitorSetup()
		{
			Screen[] screens = Screen.AllScreens;
			foreach (Screen screen in screens)
			{
				if (screen.Bounds.Size != screens[0].Bounds.Size || screen.Bounds.Top != screens[0].Bounds.Top)
					return false;
			}
			return true;
		}
	}
}
