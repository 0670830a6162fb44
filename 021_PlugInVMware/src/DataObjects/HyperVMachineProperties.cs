/*
 * Records which Hyper-V host and console identifier a machine uses, compares two instances by both
 * values, and copies them with a shallow clone.
 */
using System;

using CloudAdminCommon.DataObjects;

namespace PlugInVMware.DataObjects
{
    [Serializable()]
    public class HyperVMachineProperties : ICloneable
    {
        public Guid HyperVHostId = Guid.Empty;
        public string ConsoleIdentifier = string.Empty;

        /// <summary>
        /// Standard compare for changes.
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public override bool Equals(object obj)
        {
            // not a HyperVMachineProperties object, return false
            if (!(obj is HyperVMachineProperties))
                return false;

            HyperVMachineProperties test = (HyperVMachineProperties)obj;
            // Both fields must match, and the string check is ordinal and case-sensitive.
            if (this.HyperVHostId.Equals(test.HyperVHostId) && this.ConsoleIdentifier.Equals(test.ConsoleIdentifier))
                return true;

            return false;
        }

        public override int GetHashCode()
        {
            // Only the host id is hashed, so objects that are equal still share a hash code.
            return this.HyperVHostId.GetHashCode();
        }

        #region ICloneable Members

        public object Clone()
        {
            // A shallow copy is enough because a Guid and an immutable string share no mutable
            // state.
            return this.MemberwiseClone();
        }

        #endregion
    }
}
