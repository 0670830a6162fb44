/*
 * Values start at 1, so default(EnvironmentProtection), which is 0, matches no member.
 */
namespace UpgradeHelper2012.OldClasses
{
    public enum EnvironmentProtection
    {
        WindowsSID = 1,
        Password,
        Standard
    }
}
