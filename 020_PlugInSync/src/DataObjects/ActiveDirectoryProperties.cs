using System;
using System.Linq;
using CloudAdminCommon.Helper;
using System.Xml.Serialization;

namespace PlugInSync.DataObjects
{
    public class ActiveDirectoryProperties : ICloneable
    {
        public enum SyncField
        {
            objectSid,
            Name
        }

        public enum SyncNameMapping
        {
            NameName,
            NameFQDN,
            FQDNFQDN
        }

        /// <summary>
        /// distinguishedname from active directory which contains the objects that will be imported
        /// </summary>
        public String OU = string.Empty;

        /// <summary>
        /// distinguishedname from active directory which contains the objects that should be ignored 
        /// </summary>
        public String ExcludeOU = string.Empty;

        public SyncOptions.SyncDeleteOptions DeleteOption;

        /// <summary>
        /// if true, all objects inside organizational units, containers or other structures will be imported, 
        /// if false only computer objects will be imported, 
        /// if true and ImportOnly is true it will be imported the complete structure but no deletes are performed
        /// </summary>
        public Boolean IncludeStructure = true;

        /// <summary>
        /// criteria to compare existing items
        /// </summary>
        public SyncField CompareField;

        /// <summary>
        /// global id for ad credentials which will be used for synchronization
        /// </summary>
        public Guid CredentialsId = Guid.Empty;

        /// <summary>
        /// define how the structure and objects are created
        /// </summary>
        public SyncNameMapping NameMapping;

        /// <summary>
        /// mode for one time import objects, no deletion will be done
        /// </summary>
        public bool ImportOnly;

        /// <summary>
        /// mode to lookup deactivated objects, where the LastLogon value has changed
        /// </summary>
        public Boolean SyncDeactivatedObjects = true;

        /// <summary>
        /// import all computer objects into the defined OU without create the folder structure
        /// </summary>
        public Boolean FlatSync = false;

        /// <summary>
        /// ImportOnly and IncludeStructure are not compared, so two objects that differ only in
        /// those fields count as equal.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (!(obj is ActiveDirectoryProperties))
            {
                return false;
            }
            
            ActiveDirectoryProperties cmp = ((ActiveDirectoryProperties)obj);

            // OU and ExcludeOU are dereferenced here, so a null OU on this object throws.
            return OU.Equals(cmp.OU) &&
                ExcludeOU.Equals(cmp.ExcludeOU) &&
                CredentialsId.Equals(cmp.CredentialsId) &&
                DeleteOption.Equals(cmp.DeleteOption) &&
                CompareField.Equals(cmp.CompareField) &&
                SyncDeactivatedObjects.Equals(cmp.SyncDeactivatedObjects) &&
                FlatSync.Equals(cmp.FlatSync) &&
                NameMapping.Equals(cmp.NameMapping);
        }

        /// <summary>
        /// Hashes OU only, so objects that are equal share a hash.
        /// </summary>
        public override int GetHashCode()
        {
            return OU == null ? 0 : OU.GetHashCode();
        }

        public object Clone()
        {
            // A shallow copy is enough here: the fields are strings, value types and enums, so no
            // state is shared that could be changed in place.
            return MemberwiseClone();
        }
    }
}
