using System;
using System.Collections;
using System.Collections.Generic;

namespace CloudAdminCommon.Interfaces
{
    /// <summary>
    /// Called when the session watcher has refreshed the given connections; errorMessages maps a
    /// connection id to the text of its failure.
    /// </summary>
    public delegate void SessionWatcherRefreshCompletedDelegate(List<Guid> connIds, Hashtable errorMessages, object userParam);
}
