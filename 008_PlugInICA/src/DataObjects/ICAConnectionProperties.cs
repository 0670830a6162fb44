using System;

namespace PlugInICA.DataObjects
{
    /// <summary>
    /// Settings for one ICA connection. Every field is public and stays a value or string, so the
    /// shallow clone below gives an independent copy.
    /// </summary>
    public class ICAConnectionProperties : ICloneable
    {
        #region VARIABLES

        /// <summary>
        /// Kept as text; SetPort writes int.ToString() here, so 1494 becomes "1494".
        /// </summary>
        public string Port = "1494";
        public ICAEncryptionTypes Encryption = ICAEncryptionTypes._128Bit;
        public ICAColorDepthTypes ColorDepth = ICAColorDepthTypes._16Bit;
        public bool Compression;
        public bool SmartSizing = true;
        public bool SessionReliability = true;

        #endregion

        #region PUBLIC METHODS

        #region Equality

        /// <summary>
        /// Check if this instance and the compare object are equal
        /// </summary>
        /// <param name="obj">The object to compare with</param>
        /// <returns>True if the objects are equal</returns>
        public override bool Equals(object obj)
        {
            // Also rejects null, so Equals(null) returns false rather than throwing.
            if (!(obj is ICAConnectionProperties)) return false;
            var x = (ICAConnectionProperties)obj;
            // Port is dereferenced first, so a null Port on this instance throws instead of
            // comparing.
            return (Port.Equals(x.Port) && Encryption.Equals(x.Encryption) && ColorDepth.Equals(x.ColorDepth) && SessionReliability.Equals(x.SessionReliability) && Compression.Equals(x.Compression) && SmartSizing.Equals(x.SmartSizing));
        }

        public override int GetHashCode()
        {
            return Port == null ? 0 : Port.GetHashCode();
        }
        #endregion

        #region ICloneable
        /// <summary>
        /// Create a clone of this object
        /// </summary>
        /// <returns>The new cloned object</returns>
        public object Clone()
        {
            // Do a shallow copy here!
            return MemberwiseClone();
        }
        #endregion

        #endregion
    }
}
