using CloudAdminAPI.DataObjects;

namespace CloudAdminCommon.Interfaces
{
    /// <summary>
    /// Plug-ins that open connections hand out a client control per protocol; null when the
    /// protocol is not theirs.
    /// </summary>
    public interface IPlugInConnectionControl
    {
        IClientControl GetClientControl(ConnectionProtocols protocol);
    }
}
