/*
 * Holds the RDP settings for one connection, with defaults set by field initializers. Equals
 * compares every field, while GetHashCode uses only Port, so equal objects always share a hash
 * code. Clone makes a memberwise copy; since every field is an int, bool or enum, the copy shares
 * no state with the source.
 */
using System;


namespace PlugInRDP.DataObjects
{
    [Serializable]
    public class RDPConnectionProperties : ICloneable
    {
        #region the authentication level as defined in MS RDP

        public enum AuthenticationLevel
        {
            NoAuth = 0, RequireAuth = 1, AttemptAuth = 2
        }

        #endregion

        #region  the sspi settings as defined in ms rdp 

        public enum ClientSpec
        {
            FullMode = 0, ThinClientMode = 1, SmallCacheMode = 2
        }

        #endregion

        /// <summary>
        /// Defaults to 3389, the standard RDP port.
        /// </summary>
        public int Port = 3389;
        public bool ConnectToConsole;
        public bool Compression;
        public bool ReconnectIfConnectionDroped = true;
        public ClientSpec ClientProtocolSpec = ClientSpec.SmallCacheMode;
        public AuthenticationLevel Authentication = AuthenticationLevel.AttemptAuth;
        public bool UseMultiMonitor;

        public bool DisableCredSSP;

        public bool PluginsEnabled;

        public override bool Equals(Object obj)
        {
            // The 'is' test also returns false for null, so null never reaches the cast.
            if (!(obj is RDPConnectionProperties))
            {
                return false;
            }
            var val = (RDPConnectionProperties)obj;
            return (Port.Equals(val.Port))   &&
                   (UseMultiMonitor.Equals(val.UseMultiMonitor))  &&
                   (ReconnectIfConnectionDroped.Equals(val.ReconnectIfConnectionDroped)) &&
                   (DisableCredSSP.Equals(val.DisableCredSSP)) &&
                   (ConnectToConsole.Equals(val.ConnectToConsole)) &&
                   (Compression.Equals(val.Compression)) &&
                   (ClientProtocolSpec.Equals(val.ClientProtocolSpec)) &&
                   (Authentication.Equals(val.Authentication)) &&
                   (PluginsEnabled.Equals(val.PluginsEnabled));
        }
        /// <summary>
        /// Hashing only Port means settings that differ in other fields collide, but Equals stays
        /// consistent.
        /// </summary>
        public override int GetHashCode()
        {
            return Port.GetHashCode();
        }


        public object Clone()
        {
            return this.MemberwiseClone();
        }
    }
}
