using System;
using System.IO;
using System.Data;
using System.Reflection;
using System.Runtime.Serialization.Formatters.Binary;

using CommonHelper.Helper;

namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// This class contains all options for the 
    /// folder synchronization.
    /// </summary>
    [Serializable()]
    public class FolderSyncParams : ICloneable
    {
        /// <summary>
        /// Serializable: renaming or reordering fields changes binary-serialized data read back
        /// from old settings.
        /// </summary>
        public FolderSyncType Type;
        public FolderSyncMethod Method;
        public FolderSyncDeleteOptions DeleteOption;
        public FolderADSyncNameMapping NameMapping;

        public bool FolderStructure = true;

        public string Field = string.Empty;
        public string Source = string.Empty;
        public string Excludes = string.Empty;
        public int CredId;

        /// <summary>
        /// Shallow copy; all fields are value types or immutable strings, so the copy is
        /// independent.
        /// </summary>
        public Object Clone()
        {
            return this.MemberwiseClone();
        }

        /// <summary>
        /// Determines whether the specified Object is equal to the current Object.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (!(obj is FolderSyncParams))
                return false;

            // Compares every public field by reflection, so new public fields join equality
            // automatically; a null string field throws here.
            foreach (FieldInfo buffer in typeof(FolderSyncParams).GetFields())
                if (!buffer.GetValue(this).Equals(buffer.GetValue(obj)))
                    return false;

            return true;
        }

        /// <summary>
        /// Hashes CredId only, so equal instances hash the same.
        /// </summary>
        public override int GetHashCode()
        {
            return CredId.GetHashCode();
        }
    }
}
