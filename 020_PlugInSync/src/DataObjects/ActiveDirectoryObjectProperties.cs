/*
 * Serializable data object without fields; Clone returns a shallow MemberwiseClone copy, and
 * hashing falls back to object identity.
 */
using System;

namespace PlugInSync.DataObjects
{
    [Serializable]
    public class ActiveDirectoryObjectProperties : ICloneable
    {
        #region Standard Methods

        public override int GetHashCode()
        {
            return base.GetHashCode();
        }
        #endregion

        #region ICloneable
        public object Clone()
        {
            return MemberwiseClone();
        }
        #endregion
    }
}
