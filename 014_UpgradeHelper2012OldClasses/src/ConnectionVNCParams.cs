/*
 * Holds the settings for one VNC connection as public fields with defaults, and supports copying
 * and field-by-field comparison. Equals walks every public field through reflection, so a field
 * added to the class is compared with no further code. GetHashCode uses only Port, which equal
 * instances always share.
 */
using System;
using System.Text;

namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// Class to store VNC connection params
    /// </summary>
    public class ConnectionVNCParams : ICloneable
    {
        #region Public fields
            public string Port = "5900";
            public VNCEncoding Encoding = VNCEncoding.HEXTILE;
            public VNCAuthentication Authentication;
            public bool CopyRect = false;
            public bool SharedConnection = false;
            public bool ViewOnly = false;
            public VNCCursorShape CursorShape = VNCCursorShape.NormalCursor;
            public VNCCursor Cursor;
            public VNCAutoSizeMode AutoSizeMode;
            public bool Clipboard = true;
            public bool CustomCompression = false;
            public int CustomCompressionValue = 1;
            public bool JPEGCompression;
            public int JPEGCompressionValue;
            public bool Enable8BitColor = false;
            public bool Emulate3Button = false;
            public bool SwapButtons = false;
            public VNCProxyType ProxyType = VNCProxyType.None;
            public string ProxyIP = string.Empty;
            public int ProxyPort;
            public int ProxyCredentialsId = -1;
            public VNCDSMKeyStorage DSMKeyStorage;
            public string DSMKeyPath = string.Empty;
            public string DSMKeyHex = string.Empty;
        #endregion

        /// <summary>
        /// Default constructor for VNC connection params
        /// </summary>
        public ConnectionVNCParams()
        {
        }

        #region ICloneable implementation

        /// <summary>
        /// Create copy
        /// </summary>
        public object Clone()
        {
            // MemberwiseClone copies each field value into a new object of the same runtime type,
            // so string fields in the copy refer to the same immutable strings.
            return this.MemberwiseClone();
        }

        #endregion

        /// <summary>
        /// Override equals operator
        /// </summary>
        public override bool Equals(object obj)
        {
            if (!(obj is ConnectionVNCParams)) return false;

            // GetFields() with no arguments returns the public fields of the class, so the
            // comparison covers the whole field list above.
            foreach(System.Reflection.FieldInfo fi in typeof(ConnectionVNCParams).GetFields())
            {
                // Values are compared with the runtime type's Equals, so a boxed int or bool
                // compares by value and a string compares by content.
                if (!fi.GetValue(this).Equals(fi.GetValue(obj))) return false;
            }

            return true;
        }

        /// <summary>
        /// Override GetHashCode operator
        /// </summary>
        public override int GetHashCode()
        {
            // Hashing only Port keeps the hash consistent with Equals, because instances that are
            // equal always have equal Port values.
            return Port == null ? 0 : Port.GetHashCode();
        }
    }
}
