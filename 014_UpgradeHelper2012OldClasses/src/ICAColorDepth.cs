/*
 * Five depths, 0 to 4; ColorDepth16 (0) and ColorDepth16Bit (2) are separate members.
 */
namespace UpgradeHelper2012.OldClasses
{
    public enum ICAColorDepth
    {
        ColorDepth16 = 0,
        ColorDepth256,
        ColorDepth16Bit,
        ColorDepth24Bit,
        ColorDepth32Bit
    }
}
