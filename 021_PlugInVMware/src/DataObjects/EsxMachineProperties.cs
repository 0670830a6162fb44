/*
 * Holds the ESX host item id stored on a synced VMware connection; equality and the hash code use
 * only EsxHostId.
 */
using System;

namespace PlugInVMware.DataObjects
{
    public class EsxMachineProperties : ICloneable
    {
        #region Inherited methods

        public override bool Equals(object obj)
        {
            if (!(obj is EsxMachineProperties))
                return false;

            EsxMachineProperties e = (EsxMachineProperties)obj;

            return this.EsxHostId.Equals(e.EsxHostId);
        }

        public override int GetHashCode()
        {
            return this.EsxHostId.GetHashCode();
        }

        #endregion

        #region ICloneable members

        public object Clone()
        {
            // Shallow copy; the only field is a Guid, a value type, so the clone is independent.
            return this.MemberwiseClone();
        }

        #endregion

        #region public fields 

        public Guid EsxHostId = Guid.Empty;

        #endregion
    }
}
