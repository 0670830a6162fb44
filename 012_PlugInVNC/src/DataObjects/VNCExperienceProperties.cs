/*
 * Holds the display and encoding settings for a VNC session as public fields with defaults.
 * Instances compare field by field, and a copy comes from a shallow memberwise clone.
 */
using System;
using System.Xml.Serialization;

namespace PlugInVNC.DataObjects
{
    public class VNCExperienceProperties:ICloneable
    {
        public VNCDSMPlugin DSMPlugin;

        public string MSRC4KeyPath = string.Empty;
        public string SecureVNCKeyPath = string.Empty;
        public VNCAutoSizeTypes AutoSizeMode = VNCAutoSizeTypes.NoAutoSize;

        public bool ViewOnly = false;
        public bool ColorMode8Bit = false;
        public VNCColorDepth ColorDepth = VNCColorDepth.ColorsFull;

        public bool CustomCompression = false;
        public int CustomCompressionValue = 1;

        public bool CustomJpegQuality = false;
        /// <summary>
        /// Has no initializer, so it starts at 0 until it is set.
        /// </summary>
        public int CustomJpegQualityValue;

        public override bool Equals(object obj)
        {
            if(!(obj is VNCExperienceProperties))
                return false;

            // This cast always succeeds, because the type test above has already returned false
            // for null and for any other type.
            VNCExperienceProperties vobj=(VNCExperienceProperties)obj;
            return
                DSMPlugin.Equals(vobj.DSMPlugin) &&
                MSRC4KeyPath.Equals(vobj.MSRC4KeyPath)&&
                SecureVNCKeyPath.Equals(vobj.SecureVNCKeyPath) &&
                AutoSizeMode.Equals(vobj.AutoSizeMode)&&
                ViewOnly.Equals(vobj.ViewOnly)&&
                ColorMode8Bit.Equals(vobj.ColorMode8Bit)&&
                ColorDepth.Equals(vobj.ColorDepth)&&
                CustomCompression.Equals(vobj.CustomCompression)&&
                CustomJpegQuality.Equals(vobj.CustomJpegQuality)&&
                CustomCompressionValue.Equals(vobj.CustomCompressionValue)&&
                CustomJpegQualityValue.Equals(vobj.CustomJpegQualityValue);
        }

        public override int GetHashCode()
        {
            // Hashes only ColorDepth. Equals also requires an equal ColorDepth, so instances that
            // compare equal still get equal hash codes.
            return ColorDepth.GetHashCode ();
        }

        #region ICloneable 成员

        public object Clone()
        {
            // Makes a shallow copy. Value fields are duplicated, while any field that holds a
            // reference points at the same object as the source.
            return this.MemberwiseClone();
        }

        #endregion
    }
}
