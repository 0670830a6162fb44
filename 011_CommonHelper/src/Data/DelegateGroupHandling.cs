using System.Collections.Specialized;

namespace CommonHelper.Data
{
    /// <summary>
    /// A cache of a group's nested groups: read (read = true) returns the cached groups or null; write stores them.
    /// </summary>
    public delegate StringCollection DelegateGroupHandling(bool read, string group, StringCollection groups, int cacheTime);
}
