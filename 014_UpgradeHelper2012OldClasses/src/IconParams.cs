/*
 * Describes one icon, either drawn from text, two background colors and a per-size font, or loaded
 * from icon data, and provides 16, 24 and 32 pixel Icon and Image versions of it. Each Get method
 * caches its size on first use through the matching Recreate method. Recreate picks the source
 * from CustomIcon and CreateFromPath and falls back to a CloudAdminResources placeholder on any
 * exception. Only the settings are serialized; cached graphics and loaded bytes are rebuilt after
 * an instance is read back. Identity is the Id Guid, while sorting uses Name and Text.
 */
using System;
using System.Drawing;
using System.IO;

namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// The serialized state is the settings fields alone. The cached graphics, the loaded bytes and
    /// m_CreateFromPath are marked NonSerialized and come back as null or false when an instance is
    /// deserialized.
    /// </summary>
    [Serializable]
    public class IconParams : IComparable, ICloneable
    {
        /// <summary>
        /// A new instance gets a fresh Guid, and Equals, GetHashCode and Clone all hinge on it.
        /// </summary>
        private Guid m_Id = Guid.NewGuid();
        private string m_Name = string.Empty;

        //Image
        private string m_Text = "Abc";
        /// <summary>
        /// Colors are kept as hex strings such as "#AAFF66" and are parsed by
        /// IconGenerator.ColorFromHex each time a graphic is drawn.
        /// </summary>
        private string m_BgColor1 = "#AAFF66";
        private string m_BgColor2 = "#333333";
        /// <summary>
        /// Each pixel size has its own font settings. The default size grows from 6.75 to 9.75 to
        /// 12.75 points for the 16, 24 and 32 pixel drawings.
        /// </summary>
        private string m_FontName16 = "Arial Narrow";
        private float m_FontSize16 = (float)6.75;
        private bool m_FontBold16 = true;
        private bool m_FontItalic16 = false;
        private bool m_FontUnderline16 = false;
        private bool m_FontStrikeout16 = false;
        private string m_FontName24 = "Arial Narrow";
        private float m_FontSize24 = (float)9.75;
        private bool m_FontBold24 = true;
        private bool m_FontItalic24 = false;
        private bool m_FontUnderline24 = false;
        private bool m_FontStrikeout24 = false;
        private string m_FontName32 = "Arial Narrow";
        private float m_FontSize32 = (float)12.75;
        private bool m_FontBold32 = true;
        private bool m_FontItalic32 = false;
        private bool m_FontUnderline32 = false;
        private bool m_FontStrikeout32 = false;
        private string m_FontColor = "#FFFFFF";

        //Properties
        private bool m_CustomIcon = true;
        /// <summary>
        /// Serves as a file path on the CreateFromPath route and as the key passed to
        /// FilesDb.ReadFileResource by BinaryData.
        /// </summary>
        private string m_Filename = string.Empty;
        [NonSerialized]
        private byte[] m_BinaryData = null;
        [NonSerialized]
        private Icon m_Icon16 = null;
        [NonSerialized]
        private Icon m_Icon24 = null;
        [NonSerialized]
        private Icon m_Icon32 = null;
        [NonSerialized]
        private Image m_Image16 = null;
        [NonSerialized]
        private Image m_Image24 = null;
        [NonSerialized]
        private Image m_Image32 = null;
        /// <summary>
        /// Only the field initializer sets this to true, and BinaryFormatter deserialization does
        /// not run initializers. A deserialized non-custom icon is therefore read from BinaryData
        /// until CreateFromPath is set again.
        /// </summary>
        [NonSerialized]
        private bool m_CreateFromPath = true;

        //Get Functions
        public Icon GetIcon16()
        {
            // The cached icon is built once and then reused. Changing Text, colors, fonts or the
            // source afterwards has no effect until the matching Recreate method runs.
            if (m_Icon16 == null)
                RecreateIcon16();
            return m_Icon16;
        }
        public Icon GetIcon24()
        {
            if (m_Icon24 == null)
                RecreateIcon24();
            return m_Icon24;
        }
        public Icon GetIcon32()
        {
            if (m_Icon32 == null)
                RecreateIcon32();
            return m_Icon32;
        }
        public Image GetImage16()
        {
            if (m_Image16 == null)
                RecreateImage16();
            return m_Image16;
        }
        public Image GetImage24()
        {
            if (m_Image24 == null)
                RecreateImage24();
            return m_Image24;
        }
        public Image GetImage32()
        {
            if (m_Image32 == null)
                RecreateImage32();
            return m_Image32;
        }

        /// <summary>
        /// Tries CustomIcon first, then CreateFromPath, then BinaryData, and replaces the cached 16
        /// pixel icon. Any exception from drawing, opening or parsing stores the placeholder
        /// instead, so later GetIcon16 calls do not retry.
        /// </summary>
        public void RecreateIcon16()
        {
            try
            {
                if (m_CustomIcon)
                    m_Icon16 = CommonUIHelper.IconGenerator.CreateIcon(m_Text, 16, 16, CommonUIHelper.IconGenerator.ColorFromHex(m_BgColor1),
                        CommonUIHelper.IconGenerator.ColorFromHex(m_BgColor2), GetFont16(), CommonUIHelper.IconGenerator.ColorFromHex(m_FontColor));
                else if (m_CreateFromPath)
                {
                    // Opened with FileAccess.Read, so read access to the icon file is enough,
                    // as on the image path below.
                    FileStream iconStream = new FileStream(m_Filename, FileMode.Open, FileAccess.Read);
                    // Icon(Stream, width, height) picks the image in the icon data that best
                    // matches 16 by 16 rather than demanding an exact size.
                    Icon temp = new Icon(iconStream, 16, 16);
                    iconStream.Close();
                    m_Icon16 = temp;
                }
                else
                {
                    // Reads through the BinaryData property, so missing bytes are fetched from
                    // FilesDb here; null data throws and falls to the placeholder.
                    MemoryStream iconStream = new MemoryStream(BinaryData);
                    Icon temp = new Icon(iconStream, 16, 16);
                    iconStream.Close();
                    m_Icon16 = temp;
                }
            }
            catch (Exception)
            { m_Icon16 = CloudAdminResources.Icons.delete2; }
        }
        /// <summary>
        /// Same three-way source choice as RecreateIcon16, at 24 by 24 pixels, with the same
        /// placeholder icon on failure.
        /// </summary>
        public void RecreateIcon24()
        {
            try
            {
                if (m_CustomIcon)
                    m_Icon24 = CommonUIHelper.IconGenerator.CreateIcon(m_Text, 24, 24, CommonUIHelper.IconGenerator.ColorFromHex(m_BgColor1),
                        CommonUIHelper.IconGenerator.ColorFromHex(m_BgColor2), GetFont24(), CommonUIHelper.IconGenerator.ColorFromHex(m_FontColor));
                else if (m_CreateFromPath)
                {
                    FileStream iconStream = new FileStream(m_Filename, FileMode.Open, FileAccess.Read);
                    Icon temp = new Icon(iconStream, 24, 24);
                    iconStream.Close();
                    m_Icon24 = temp;
                }
                else
                {
                    MemoryStream iconStream = new MemoryStream(BinaryData);
                    Icon temp = new Icon(iconStream, 24, 24);
                    iconStream.Close();
                    m_Icon24 = temp;
                }
            }
            catch (Exception)
            { m_Icon24 = CloudAdminResources.Icons.delete2; }
        }
        /// <summary>
        /// Same three-way source choice as RecreateIcon16, at 32 by 32 pixels, with the same
        /// placeholder icon on failure.
        /// </summary>
        public void RecreateIcon32()
        {
            try
            {
                if (m_CustomIcon)
                    m_Icon32 = CommonUIHelper.IconGenerator.CreateIcon(m_Text, 32, 32, CommonUIHelper.IconGenerator.ColorFromHex(m_BgColor1),
                        CommonUIHelper.IconGenerator.ColorFromHex(m_BgColor2), GetFont32(), CommonUIHelper.IconGenerator.ColorFromHex(m_FontColor));
                else if (m_CreateFromPath)
                {
                    FileStream iconStream = new FileStream(m_Filename, FileMode.Open, FileAccess.Read);
                    Icon temp = new Icon(iconStream, 32, 32);
                    iconStream.Close();
                    m_Icon32 = temp;
                }
                else
                {
                    MemoryStream iconStream = new MemoryStream(BinaryData);
                    Icon temp = new Icon(iconStream, 32, 32);
                    iconStream.Close();
                    m_Icon32 = temp;
                }
            }
            catch (Exception)
            { m_Icon32 = CloudAdminResources.Icons.delete2; }
        }
        /// <summary>
        /// Image counterpart of RecreateIcon16. The custom route calls IconGenerator.CreateImage,
        /// both icon-data routes load a 16 by 16 icon and convert it, and the fallback is the 16
        /// pixel placeholder image.
        /// </summary>
        public void RecreateImage16()
        {
            try
            {
                if (m_CustomIcon)
                    m_Image16 = CommonUIHelper.IconGenerator.CreateImage(m_Text, 16, 16, CommonUIHelper.IconGenerator.ColorFromHex(m_BgColor1),
                        CommonUIHelper.IconGenerator.ColorFromHex(m_BgColor2), GetFont16(), CommonUIHelper.IconGenerator.ColorFromHex(m_FontColor));
                else if (m_CreateFromPath)
                {
                    FileStream iconStream = new FileStream(m_Filename, FileMode.Open, FileAccess.Read);
                    Icon temp = new Icon(iconStream, 16, 16);
                    iconStream.Close();
                    // ToBitmap returns a new Bitmap of the icon, and only that bitmap is cached;
                    // the temporary Icon is not kept.
                    m_Image16 = temp.ToBitmap();
                }
                else
                {
                    MemoryStream iconStream = new MemoryStream(BinaryData);
                    Icon temp = new Icon(iconStream, 16, 16);
                    iconStream.Close();
                    m_Image16 = temp.ToBitmap();
                }
            }
            catch (Exception)
            { m_Image16 = CloudAdminResources.Images.delete2_16; }
        }
        /// <summary>
        /// Same as RecreateImage16 at 24 by 24, falling back to the 24 pixel placeholder image.
        /// </summary>
        public void RecreateImage24()
        {
            try
            {
                if (m_CustomIcon)
                    m_Image24 = CommonUIHelper.IconGenerator.CreateImage(m_Text, 24, 24, CommonUIHelper.IconGenerator.ColorFromHex(m_BgColor1),
                        CommonUIHelper.IconGenerator.ColorFromHex(m_BgColor2), GetFont24(), CommonUIHelper.IconGenerator.ColorFromHex(m_FontColor));
                else if (m_CreateFromPath)
                {
                    FileStream iconStream = new FileStream(m_Filename, FileMode.Open, FileAccess.Read);
                    Icon temp = new Icon(iconStream, 24, 24);
                    iconStream.Close();
                    m_Image24 = temp.ToBitmap();
                }
                else
                {
                    MemoryStream iconStream = new MemoryStream(BinaryData);
                    Icon temp = new Icon(iconStream, 24, 24);
                    iconStream.Close();
                    m_Image24 = temp.ToBitmap();
                }
            }
            catch (Exception)
            { m_Image24 = CloudAdminResources.Images.delete2_24; }
        }
        /// <summary>
        /// Same as RecreateImage16 at 32 by 32, falling back to the 32 pixel placeholder image.
        /// </summary>
        public void RecreateImage32()
        {
            try
            {
                if (m_CustomIcon)
                    m_Image32 = CommonUIHelper.IconGenerator.CreateImage(m_Text, 32, 32, CommonUIHelper.IconGenerator.ColorFromHex(m_BgColor1),
                        CommonUIHelper.IconGenerator.ColorFromHex(m_BgColor2), GetFont32(), CommonUIHelper.IconGenerator.ColorFromHex(m_FontColor));
                else if (m_CreateFromPath)
                {
                    FileStream iconStream = new FileStream(m_Filename, FileMode.Open, FileAccess.Read);
                    Icon temp = new Icon(iconStream, 32, 32);
                    iconStream.Close();
                    m_Image32 = temp.ToBitmap();
                }
                else
                {
                    MemoryStream iconStream = new MemoryStream(BinaryData);
                    Icon temp = new Icon(iconStream, 32, 32);
                    iconStream.Close();
                    m_Image32 = temp.ToBitmap();
                }
            }
            catch (Exception)
            { m_Image32 = CloudAdminResources.Images.delete2_32; }
        }

        //Parameters
        public Guid Id
        {
            get { return m_Id; }
            // Changing Id changes both equality and hash code. Do not re-key an instance while it
            // sits in a hash-based collection.
            set { m_Id = value; }
        }
        public string Name
        {
            get { return m_Name; }
            set { m_Name = value; }
        }
        public bool CustomIcon
        {
            get { return m_CustomIcon; }
            set { m_CustomIcon = value; }
        }
        public string Filename
        {
            get { return m_Filename; }
            set { m_Filename = value; }
        }
        public byte[] BinaryData
        {
            get 
            {
                // Loads lazily: when no bytes are held and Filename is non-empty, the bytes come
                // from FilesDb.ReadFileResource and are kept. With an empty Filename and no bytes,
                // the getter returns null.
                if (m_BinaryData == null && !string.IsNullOrEmpty(m_Filename))
                    m_BinaryData = FilesDb.ReadFileResource(m_Filename);
                return m_BinaryData; 
            }
            // Setting null lets the next read fetch the bytes from FilesDb again, as long as
            // Filename is set.
            set { m_BinaryData = value; }
        }
        public string Text
        {
            get { return m_Text; }
            set { m_Text = value; }
        }
        public string BgColor1
        {
            get { return m_BgColor1; }
            set { m_BgColor1 = value; }
        }
        public string BgColor2
        {
            get { return m_BgColor2; }
            set { m_BgColor2 = value; }
        }
        /// <summary>
        /// Builds a new Font on every call, sized in points, and combines the style flags. For
        /// example, the default of bold only gives FontStyle.Bold, and adding underline gives Bold
        /// | Underline.
        /// </summary>
        public Font GetFont16()
        {
            //FontStyle
            FontStyle fontStyle = FontStyle.Regular;
            if (m_FontStrikeout16) fontStyle |= FontStyle.Strikeout;
            if (m_FontItalic16) fontStyle |= FontStyle.Italic;
            if (m_FontBold16) fontStyle |= FontStyle.Bold;
            if (m_FontUnderline16) fontStyle |= FontStyle.Underline;
            //Font
            Font myFont = new Font(m_FontName16, m_FontSize16, fontStyle);
            return myFont;
        }
        /// <summary>
        /// Copies only the family name, size and style flags, and keeps no reference to the Font.
        /// The Font's unit is not stored, so GetFont16 reads the stored size back as points.
        /// </summary>
        public void SetFont16(Font font)
        {
            m_FontName16 = font.FontFamily.Name;
            m_FontSize16 = font.Size;
            m_FontItalic16 = font.Italic;
            m_FontBold16 = font.Bold;
            m_FontStrikeout16 = font.Strikeout;
            m_FontUnderline16 = font.Underline;
        }
        public string FontFullName16
        {
            // Display text built from name and size, e.g. "Arial Narrow; 6.75pt" for the defaults.
            // ToString("") uses the general format of the current culture, so the decimal
            // separator can differ.
            get { return m_FontName16 + "; " + m_FontSize16.ToString("") + "pt"; }
            // The setter discards its value; the text is always derived from FontName16 and
            // FontSize16.
            set { }
        }
        public string FontName16
        {
            get { return m_FontName16; }
            set { m_FontName16 = value; }
        }
        public float FontSize16
        {
            get { return m_FontSize16; }
            set { m_FontSize16 = value; }
        }
        public bool FontItalic16
        {
            get { return m_FontItalic16; }
            set { m_FontItalic16 = value; }
        }
        public bool FontBold16
        {
            get { return m_FontBold16; }
            set { m_FontBold16 = value; }
        }
        public bool FontUnderline16
        {
            get { return m_FontUnderline16; }
            set { m_FontUnderline16 = value; }
        }
        public bool FontStrikeout16
        {
            get { return m_FontStrikeout16; }
            set { m_FontStrikeout16 = value; }
        }
        /// <summary>
        /// Same construction as GetFont16 for the 24 pixel drawing, e.g. defaults of Arial Narrow,
        /// 9.75 points, bold.
        /// </summary>
        public Font GetFont24()
        {
            //FontStyle
            FontStyle fontStyle = FontStyle.Regular;
            if (m_FontStrikeout24) fontStyle |= FontStyle.Strikeout;
            if (m_FontItalic24) fontStyle |= FontStyle.Italic;
            if (m_FontBold24) fontStyle |= FontStyle.Bold;
            if (m_FontUnderline24) fontStyle |= FontStyle.Underline;
            //Font
            Font myFont = new Font(m_FontName24, m_FontSize24, fontStyle);
            return myFont;
        }
        /// <summary>
        /// Same copy as SetFont16 for the 24 pixel settings, likewise dropping the Font's unit.
        /// </summary>
        public void SetFont24(Font font)
        {
            m_FontName24 = font.FontFamily.Name;
            m_FontSize24 = font.Size;
            m_FontItalic24 = font.Italic;
            m_FontBold24 = font.Bold;
            m_FontStrikeout24 = font.Strikeout;
            m_FontUnderline24 = font.Underline;
        }
        public string FontFullName24
        {
            // Same format as FontFullName16, e.g. "Arial Narrow; 9.75pt" by default, and the
            // setter likewise discards its value.
            get { return m_FontName24 + "; " + m_FontSize24.ToString("") + "pt"; }
            set { }
        }
        public string FontName24
        {
            get { return m_FontName24; }
            set { m_FontName24 = value; }
        }
        public float FontSize24
        {
            get { return m_FontSize24; }
            set { m_FontSize24 = value; }
        }
        public bool FontItalic24
        {
            get { return m_FontItalic24; }
            set { m_FontItalic24 = value; }
        }
        public bool FontBold24
        {
            get { return m_FontBold24; }
            set { m_FontBold24 = value; }
        }
        public bool FontUnderline24
        {
            get { return m_FontUnderline24; }
            set { m_FontUnderline24 = value; }
        }
        public bool FontStrikeout24
        {
            get { return m_FontStrikeout24; }
            set { m_FontStrikeout24 = value; }
        }
        /// <summary>
        /// Same construction as GetFont16 for the 32 pixel drawing, e.g. defaults of Arial Narrow,
        /// 12.75 points, bold.
        /// </summary>
        public Font GetFont32()
        {
            //FontStyle
            FontStyle fontStyle = FontStyle.Regular;
            if (m_FontStrikeout32) fontStyle |= FontStyle.Strikeout;
            if (m_FontItalic32) fontStyle |= FontStyle.Italic;
            if (m_FontBold32) fontStyle |= FontStyle.Bold;
            if (m_FontUnderline32) fontStyle |= FontStyle.Underline;
            //Font
            Font myFont = new Font(m_FontName32, m_FontSize32, fontStyle);
            return myFont;
        }
        /// <summary>
        /// Same copy as SetFont16 for the 32 pixel settings, likewise dropping the Font's unit.
        /// </summary>
        public void SetFont32(Font font)
        {
            m_FontName32 = font.FontFamily.Name;
            m_FontSize32 = font.Size;
            m_FontItalic32 = font.Italic;
            m_FontBold32 = font.Bold;
            m_FontStrikeout32 = font.Strikeout;
            m_FontUnderline32 = font.Underline;
        }
        public string FontFullName32
        {
            // Same format as FontFullName16, e.g. "Arial Narrow; 12.75pt" by default, and the
            // setter likewise discards its value.
            get { return m_FontName32 + "; " + m_FontSize32.ToString("") + "pt"; }
            set { }
        }
        public string FontName32
        {
            get { return m_FontName32; }
            set { m_FontName32 = value; }
        }
        public float FontSize32
        {
            get { return m_FontSize32; }
            set { m_FontSize32 = value; }
        }
        public bool FontItalic32
        {
            get { return m_FontItalic32; }
            set { m_FontItalic32 = value; }
        }
        public bool FontBold32
        {
            get { return m_FontBold32; }
            set { m_FontBold32 = value; }
        }
        public bool FontUnderline32
        {
            get { return m_FontUnderline32; }
            set { m_FontUnderline32 = value; }
        }
        public bool FontStrikeout32
        {
            get { return m_FontStrikeout32; }
            set { m_FontStrikeout32 = value; }
        }
        public string FontColor
        {
            // One text color, such as "#FFFFFF", is shared by all three sizes.
            get { return m_FontColor; }
            set { m_FontColor = value; }
        }
        public bool CreateFromPath
        {
            // Matters only when CustomIcon is false. It then chooses reading Filename from disk
            // over reading BinaryData.
            get { return m_CreateFromPath; }
            set { m_CreateFromPath = value; }
        }

        /// <summary>
        /// Two instances are equal whenever their Ids match, whatever their other settings.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (!(obj is IconParams)) return false;

            IconParams ip = obj as IconParams;
            return Id.Equals(ip.Id);
        }

        public override int GetHashCode()
        {
            // Hashes the same Id that Equals compares, so equal instances share a hash code.
            return m_Id.GetHashCode();
        }

        #region IComparable Members

        /// <summary>
        /// Orders by Name, then by Text when the names match, using culture-sensitive string
        /// comparison. For example, Name "A" with Text "x" sorts before Name "A" with Text "y". Any
        /// other object type gives -1, placing this instance first.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (!(obj is IconParams)) return -1;

            IconParams cp = obj as IconParams;
            if (Name.Equals(cp.Name)) return Text.CompareTo(cp.Text);
            return Name.CompareTo(cp.Name);
        }

        #endregion

        #region ICloneable Members

        /// <summary>
        /// Copies the settings through the public properties. Reading BinaryData here can trigger
        /// the FilesDb load, and the clone then holds the same byte array reference. Cached icons
        /// and images are not copied, so the clone draws its own on first use.
        /// </summary>
        public object Clone()
        {
            // The constructor makes a fresh Guid, which the Id copy below overwrites.
            IconParams ip =  new IconParams();
            ip.BgColor1 = BgColor1;
            ip.BgColor2 = BgColor2;
            ip.BinaryData = BinaryData;
            ip.CustomIcon= CustomIcon;
            ip.Filename = Filename;
            ip.FontBold16 = FontBold16;
            ip.FontBold24 = FontBold24;
            ip.FontBold32 = FontBold32;
            ip.FontColor = FontColor;
            ip.FontFullName16 = FontFullName16;
            ip.FontFullName24 = FontFullName24;
            ip.FontFullName32 = FontFullName32;
            ip.FontItalic16 = FontItalic16;
            ip.FontItalic24 = FontItalic24;
            ip.FontItalic32 = FontItalic32;
            ip.FontName16 = FontName16;
            ip.FontName24 = FontName24;
            ip.FontName32 = FontName32;
            ip.FontSize16 = FontSize16;
            ip.FontSize24 = FontSize24;
            ip.FontSize32 = FontSize32;
            ip.FontStrikeout16 = FontStrikeout16;
            ip.FontStrikeout24 = FontStrikeout24;
            ip.FontStrikeout32 = FontStrikeout32;
            ip.FontUnderline16 = FontUnderline16;
            ip.FontUnderline24 = FontUnderline24;
            ip.FontUnderline32 = FontUnderline32;
            // The clone keeps the same Id, so it Equals the source. CreateFromPath is copied
            // from the source.
            ip.CreateFromPath = CreateFromPath;
            ip.Id = Id;
            ip.Name = Name;
            ip.Text = Text;
            return ip;
        }

        #endregion
    }
}
