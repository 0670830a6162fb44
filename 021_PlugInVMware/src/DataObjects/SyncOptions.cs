/*
 * Defines two sync option enums, each defaulting to its first member, value zero.
 */
namespace PlugInVMware.DataObjects
{
    public enum SyncMapping
    {
        NameName,
        NameIPv4
    }

    public enum SyncType
    {
        HostAndClusters,
        VMsAndTemplates
    }
}
