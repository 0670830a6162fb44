/*
 * Two connection states; Connected is 0, so default(ConnState) yields Connected.
 */
namespace UpgradeHelper2012.OldClasses
{
    public enum ConnState
    {
        Connected = 0,
        Disconnected
    }
}
