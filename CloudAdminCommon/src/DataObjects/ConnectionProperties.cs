using System;
using CloudAdminAPI.DataObjects;

namespace CloudAdminCommon.DataObjects
{
    /// <summary>
    /// General connection page, stored as XML under NodeRolePropertyIds.ConnectionProperties;
    /// field names form the stored format.
    /// </summary>
    [Serializable]
    public class ConnectionProperties : ICloneable
    {
        public ConnectionProtocols Protocol;
        public string Destination = string.Empty;
        public string IpAddress = string.Empty;
        public string MacAddress = string.Empty;
        public string Url = string.Empty;
        public Guid PreStartAppId;
        public Guid PostStartAppId;

        public object Clone()
        {
            return MemberwiseClone();
        }
    }
}
