using System;
using System.Drawing;

namespace CommonUIHelper
{
	/// <summary>
	/// Picks a colour from a set of tab colours that are easy to tell apart.
	/// </summary>
	public static class RandomColorGenerator
	{
		private static readonly Color[] m_set = { Color.SteelBlue, Color.SeaGreen, Color.Goldenrod, Color.IndianRed,
			Color.MediumPurple, Color.DarkCyan, Color.Chocolate, Color.OliveDrab, Color.PaleVioletRed, Color.SlateGray };
		private static readonly Random m_random = new Random();

		public static Color GetRandomColorFromSet()
		{
			return m_set[m_random.Next(m_set.Length)];
		}
	}
}
