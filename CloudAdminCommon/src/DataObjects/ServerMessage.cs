using System;

namespace CloudAdminCommon.DataObjects
{
    /// <summary>
    /// A message of the data store for the console users; the console names it only in an alias.
    /// </summary>
    [Serializable]
    public class ServerMessage
    {
    }
}
