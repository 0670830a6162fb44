/*
 * Names sync fields for Hyper-V items; Identifier is the only value.
 */
namespace PlugInVMware.DataObjects
{
    public enum HyperVSyncField
    {
        Identifier = 0,
    }
}
