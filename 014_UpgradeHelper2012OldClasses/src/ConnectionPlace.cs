/*
 * Three values, numbered 0 to 2; FullScreen (0) is what default(ConnectionPlace) gives.
 */
namespace UpgradeHelper2012.OldClasses
{
    public enum ConnectionPlace
    {
        FullScreen = 0,
        SeparateWindow,
        TabView
    }
}
