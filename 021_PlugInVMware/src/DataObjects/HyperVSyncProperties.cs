/*
 * Holds the settings that tie a Hyper-V host or an ESX host to a stored credential and describe
 * how synchronization compares items and handles deletions. The Hyper-V variant is read back from
 * an XML property string by HyperVActionHelper. Both classes compare by every field but hash by
 * host name only. Clone gives a shallow field copy.
 */
using System;


namespace PlugInVMware.DataObjects
{
    [Serializable]
    public class HyperVSyncProperties : ICloneable
    {
        /// <summary>
        /// Host address later copied into VirtualEnvironment.ServerAddress; CredId selects the
        /// stored credential that supplies user name and password.
        /// </summary>
        public String HyperVHost;
        public Guid CredId;

        public SyncType SyncType;
        public HyperVSyncField CompareField;
        public CloudAdminCommon.Helper.SyncOptions.SyncDeleteOptions DeleteOption;

        public override bool Equals(object obj)
        {
            if (!(obj is HyperVSyncProperties))
                return false;

            HyperVSyncProperties other = (HyperVSyncProperties) obj;

            return this.HyperVHost.Equals(other.HyperVHost) &&
                   this.CredId.Equals(other.CredId) &&
                   this.SyncType.Equals(other.SyncType) &&
                   this.CompareField.Equals(other.CompareField) &&
                   this.DeleteOption.Equals(other.DeleteOption);
        }

        /// <summary>
        /// Hashes only the host: Equals requires equal hosts, so equal instances get equal hashes,
        /// and a null host hashes to 0.
        /// </summary>
        public override int GetHashCode()
        {
            return this.HyperVHost == null ? 0 : this.HyperVHost.GetHashCode();
        }

        /// <summary>
        /// MemberwiseClone copies each field, so any reference-type field ends up shared between
        /// the copy and the original.
        /// </summary>
        public object Clone()
        {
            return this.MemberwiseClone();
        }
    }

    public class EsxSyncProperties : ICloneable
    {
        public String EsxHost;
        public Guid CredId;

        public SyncType SyncType;
        public SyncField CompareField;
        public CloudAdminCommon.Helper.SyncOptions.SyncDeleteOptions DeleteOption;
        public SyncMapping Mapping;

        /// <summary>
        /// Unlike the Hyper-V variant, Mapping is also part of equality here.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (!(obj is EsxSyncProperties))
                return false;

            EsxSyncProperties other = (EsxSyncProperties) obj;

            return this.EsxHost.Equals(other.EsxHost) &&
                   this.CredId.Equals(other.CredId) &&
                   this.SyncType.Equals(other.SyncType) &&
                   this.CompareField.Equals(other.CompareField) &&
                   this.Mapping.Equals(other.Mapping) &&
                   this.DeleteOption.Equals(other.DeleteOption);
        }

        public override int GetHashCode()
        {
            return this.EsxHost == null ? 0 : this.EsxHost.GetHashCode();
        }

        public object Clone()
        {
            return this.MemberwiseClone();
        }
    }
}
