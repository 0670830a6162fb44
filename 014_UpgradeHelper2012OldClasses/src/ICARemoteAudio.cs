/*
 * None (0) is the default; Low, Medium and High follow as 1 to 3.
 */
namespace UpgradeHelper2012.OldClasses
{
    public enum ICARemoteAudio
    {
        None = 0,
        Low,
        Medium,
        High
    }
}
