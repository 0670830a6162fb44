using System;

namespace CloudAdminCommon.DataObjects
{
    /// <summary>
    /// External application started for a connection, and the port handed to it.
    /// </summary>
    [Serializable]
    public class ConnectionExtAppProperties : ICloneable
    {
        public Guid ExtAppId;
        public int Port;

        public object Clone()
        {
            return MemberwiseClone();
        }
    }
}
