/*
 * None is -1, so default(CredentialsUsage) is Personal (0), not None.
 */
namespace UpgradeHelper2012.OldClasses
{
    public enum CredentialsUsage
    {
        None = -1,
        Personal = 0,
        Inherit,
        Default
    }
}
