/*
 * Sets when the tray icon notifies: never, only when minimized, or always.
 */
using CloudAdminAPI.Interfaces;

namespace CloudAdminAPI.DataObjects
{
    public enum SysTrayIconNotificationTypes
    {
        Never = 0,
        Minimized = 1,
        Always = 2
    }
}
