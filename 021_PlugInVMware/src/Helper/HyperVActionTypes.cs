/*
 * Six Hyper-V actions with Console instead of RebootVM, so ShutdownVM is 4 here but 5 in
 * EsxActionTypes.
 */
namespace PlugInVMware.Helper
{
    public enum HyperVActionTypes
    {
        StartVM,
        StopVM,
        PauseVM,
        ResetVM,
        ShutdownVM,
        Console
    }
}
