using System.Collections.Generic;
using System.Drawing;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// Custom button colour tables, looked up by the name a button gives in CustomColorName.
    /// </summary>
    public static class CustomButtonStyles
    {
        private static readonly Dictionary<string, Color[]> m_Styles = new Dictionary<string, Color[]>();

        /// <summary>
        /// Registers the "GreenButton" colours (top, bottom, border, text) used by start buttons.
        /// </summary>
        public static void SetGreenButtonStyle()
        {
            m_Styles["GreenButton"] = new Color[] { Color.FromArgb(139, 203, 74), Color.FromArgb(82, 150, 30), Color.FromArgb(60, 116, 22), Color.White };
        }

        /// <summary>
        /// The colours registered under the name, or null.
        /// </summary>
        public static Color[] GetStyle(string customColorName)
        {
            Color[] colors;
            return customColorName != null && m_Styles.TryGetValue(customColorName, out colors) ? colors : null;
        }
    }
}
