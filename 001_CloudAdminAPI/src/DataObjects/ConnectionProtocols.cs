/*
 * Connection protocol choices; the implicit values count from zero, so reordering the members
 * changes their numbers.
 */
using CloudAdminAPI.Interfaces;

namespace CloudAdminAPI.DataObjects
{
    public enum ConnectionProtocols
    {
        RDP,
        ICA,
        VNC,
        SSH,
        Telnet,
        HTTP,
        ExtApp,
        Default,
        VMware
    }
}
