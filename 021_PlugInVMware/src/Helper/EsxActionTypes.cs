/*
 * Six ESX VM actions, numbered zero to five in declaration order; reordering changes their values.
 */
namespace PlugInVMware.Helper
{
    public enum EsxActionTypes
    {
        StartVM,
        StopVM,
        PauseVM,
        ResetVM,
        RebootVM,
        ShutdownVM
    }
}
