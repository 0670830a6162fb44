using System;
using System.Drawing;
using System.IO;
using System.Xml.Serialization;
using CommonUIHelper;

namespace CloudAdminCommon.DataObjects
{
    /// <summary>
    /// A custom icon of the environment (IconSettings.Icons): a text drawn on a two-colour
    /// background at 16, 24 and 32 pixels, or an icon file (kept as BinaryData). Icons and images
    /// are built on first request and cached.
    /// </summary>
    [Serializable]
    public class IconParams
    {
        [NonSerialized]
        private Icon m_Icon16;
        [NonSerialized]
        private Icon m_Icon32;
        [NonSerialized]
        private Image m_Image16;

        public Guid Id = Guid.NewGuid();
        public string Name = string.Empty;
        public string Text = "Abc";
        public string BgColor1 = "#AAFF66";
        public string BgColor2 = "#333333";
        public string FontColor = "#FFFFFF";
        public string FontName16 = "Arial Narrow";
        public float FontSize16 = 6.75f;
        public bool FontBold16 = true;
        public bool FontItalic16;
        public bool FontUnderline16;
        public bool FontStrikeout16;
        public string FontName24 = "Arial Narrow";
        public float FontSize24 = 9.75f;
        public bool FontBold24 = true;
        public bool FontItalic24;
        public bool FontUnderline24;
        public bool FontStrikeout24;
        public string FontName32 = "Arial Narrow";
        public float FontSize32 = 12.75f;
        public bool FontBold32 = true;
        public bool FontItalic32;
        public bool FontUnderline32;
        public bool FontStrikeout32;

        /// <summary>True = drawn from the text settings; false = an icon file.</summary>
        public bool CustomIcon = true;
        public string Filename = string.Empty;
        /// <summary>The icon file's bytes, stored with the environment.</summary>
        public byte[] BinaryData;
        /// <summary>True = read the icon from Filename instead of BinaryData (not stored).</summary>
        [XmlIgnore]
        public bool CreateFromPath;

        /// <summary>Display text such as "Arial Narrow; 6.75pt"; assigning it does nothing.</summary>
        public string FontFullName16
        {
            get { return FontName16 + "; " + FontSize16 + "pt"; }
            set { }
        }

        public string FontFullName24
        {
            get { return FontName24 + "; " + FontSize24 + "pt"; }
            set { }
        }

        public string FontFullName32
        {
            get { return FontName32 + "; " + FontSize32 + "pt"; }
            set { }
        }

        public Icon GetIcon16()
        {
            if (m_Icon16 == null)
                m_Icon16 = CreateIcon(16, FontName16, FontSize16, FontBold16, FontItalic16, FontUnderline16, FontStrikeout16);
            return m_Icon16;
        }

        public Icon GetIcon32()
        {
            if (m_Icon32 == null)
                m_Icon32 = CreateIcon(32, FontName32, FontSize32, FontBold32, FontItalic32, FontUnderline32, FontStrikeout32);
            return m_Icon32;
        }

        public Image GetImage16()
        {
            if (m_Image16 == null)
            {
                try
                {
                    if (CustomIcon)
                        m_Image16 = IconGenerator.CreateImage(Text, 16, 16, IconGenerator.ColorFromHex(BgColor1), IconGenerator.ColorFromHex(BgColor2),
                            GetFont(FontName16, FontSize16, FontBold16, FontItalic16, FontUnderline16, FontStrikeout16), IconGenerator.ColorFromHex(FontColor));
                    else
                        m_Image16 = ReadIcon(16).ToBitmap();
                }
                catch (Exception)
                {
                    // an unreadable icon file shows the "missing" image
                    m_Image16 = CloudAdminResources.Images.delete2_16;
                }
            }
            return m_Image16;
        }

        private Icon CreateIcon(int size, string fontName, float fontSize, bool bold, bool italic, bool underline, bool strikeout)
        {
            try
            {
                if (CustomIcon)
                    return IconGenerator.CreateIcon(Text, size, size, IconGenerator.ColorFromHex(BgColor1), IconGenerator.ColorFromHex(BgColor2),
                        GetFont(fontName, fontSize, bold, italic, underline, strikeout), IconGenerator.ColorFromHex(FontColor));
                return ReadIcon(size);
            }
            catch (Exception)
            {
                return CloudAdminResources.Icons.delete2;
            }
        }

        private Icon ReadIcon(int size)
        {
            using (Stream iconStream = CreateFromPath ? (Stream)new FileStream(Filename, FileMode.Open, FileAccess.Read) : new MemoryStream(BinaryData))
                return new Icon(iconStream, size, size);
        }

        private static Font GetFont(string name, float size, bool bold, bool italic, bool underline, bool strikeout)
        {
            FontStyle style = FontStyle.Regular;
            if (bold) style |= FontStyle.Bold;
            if (italic) style |= FontStyle.Italic;
            if (underline) style |= FontStyle.Underline;
            if (strikeout) style |= FontStyle.Strikeout;
            return new Font(name, size, style);
        }
    }
}
