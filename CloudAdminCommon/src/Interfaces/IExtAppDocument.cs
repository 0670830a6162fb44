using System;
using System.Diagnostics;
using CloudAdminCommon.DataObjects;

namespace CloudAdminCommon.Interfaces
{
    /// <summary>
    /// Raised by an external application document with the application item's id.
    /// </summary>
    public delegate void DocumentEventHandlerDelegate2(Guid id, IExtAppDocument document);

    /// <summary>
    /// A window hosting an external application started from an application item.
    /// </summary>
    public interface IExtAppDocument
    {
        event DocumentEventHandlerDelegate2 AppStarted;
        event DocumentEventHandlerDelegate2 AppStopped;
        ExtAppParameter ExternalAppParams { get; }
        Process ExtAppProcess { get; }
    }
}
