/*
 * Names sync fields for VMware items; moID is the only value.
 */
namespace PlugInVMware.DataObjects
{
    public enum SyncField
    {
        moID = 0,
    }
}
