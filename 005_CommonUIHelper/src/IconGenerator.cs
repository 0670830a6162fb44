using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;

namespace CommonUIHelper
{
	/// <summary>
	/// Draws text icons (a short text on a gradient background) and reads colours written as hex strings.
	/// </summary>
	public static class IconGenerator
	{
		/// <summary>
		/// "#RRGGBB", "RRGGBB" or "#AARRGGBB"; an empty or unreadable value gives Color.Empty.
		/// </summary>
		public static Color ColorFromHex(string hex)
		{
			if (string.IsNullOrEmpty(hex))
				return Color.Empty;
			string value = hex.TrimStart('#');
			int argb;
			if (int.TryParse(value, NumberStyles.HexNumber, CultureInfo.InvariantCulture, out argb) == false)
				return Color.Empty;
			if (value.Length <= 6)
				argb = unchecked((int)0xFF000000) | argb;
			return Color.FromArgb(argb);
		}

		public static Image CreateImage(string text, int width, int height, Color bgColor1, Color bgColor2, Font font, Color fontColor)
		{
			Bitmap bitmap = new Bitmap(width, height);
			using (Graphics g = Graphics.FromImage(bitmap))
			{
				Rectangle rect = new Rectangle(0, 0, width, height);
				using (LinearGradientBrush brush = new LinearGradientBrush(rect, bgColor1, bgColor2, LinearGradientMode.Vertical))
					g.FillRectangle(brush, rect);
				using (StringFormat format = new StringFormat() { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
				using (SolidBrush brush = new SolidBrush(fontColor))
					g.DrawString(text ?? string.Empty, font, brush, rect, format);
			}
			return bitmap;
		}

		public static Icon CreateIcon(string text, int width, int height, Color bgColor1, Color bgColor2, Font font, Color fontColor)
		{
			using (Bitmap bitmap = (Bitmap)CreateImage(text, width, height, bgColor1, bgColor2, font, fontColor))
				return (Icon)Icon.FromHandle(bitmap.GetHicon()).Clone();
		}
	}
}
