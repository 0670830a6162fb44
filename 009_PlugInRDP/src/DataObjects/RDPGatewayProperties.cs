/*
 * Holds a connection's remote desktop gateway settings as public fields, compares two instances
 * field by field and copies them with a shallow clone.
 */
using System;

namespace PlugInRDP.DataObjects 
{    
    public class RDPGatewayProperties : System.ICloneable
    {
        public enum RDGatewayUsageTypes
        {
            AutoDetect,  //Automatically detect GW server settings
            UseThese,    //Use the following GW server settings:
            DoNotUse     //Do not use a GW server
        }

        /// <summary>
        /// Defaults to not using a gateway; a new instance also starts with an empty server name
        /// and an empty credentials id.
        /// </summary>
        public RDGatewayUsageTypes UsageType = RDGatewayUsageTypes.DoNotUse;
        public string Servername = string.Empty;  //If the usage type is 'UseThese', the servername must be set
        public RDGatewayLogonTypes LogonType = RDGatewayLogonTypes.Auto;
        public bool BypassRDG = false;
        public bool UseConnectionCredentials = false;
        public Guid CredentialsId = Guid.Empty; 

        #region Equals

        public override bool Equals(object obj)
        {
            if (obj is RDPGatewayProperties == false)
                return false;

            RDPGatewayProperties target = (RDPGatewayProperties)obj;

            // Equal only when all six fields match; an object of any other type is never equal.
            return UsageType.Equals(target.UsageType) &&
                   Servername.Equals(target.Servername) &&
                   LogonType.Equals(target.LogonType) &&
                   BypassRDG.Equals(target.BypassRDG) &&
                   UseConnectionCredentials.Equals(target.UseConnectionCredentials) &&
                   CredentialsId.Equals(target.CredentialsId);
        }

        public override int GetHashCode()
        {
            // Hashes only the server name, which Equals also compares, so equal instances always
            // get the same hash.
            return Servername == null ? 0 : Servername.GetHashCode();
        }

        #endregion       

        #region ICloneable Method

        public object Clone()
        {
            // Copies every field as it stands; assigning a field on the copy leaves the source
            // unchanged.
            return MemberwiseClone();
        }

        #endregion
    }
}
