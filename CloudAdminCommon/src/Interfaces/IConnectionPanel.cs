using System;
using CloudAdminCommon.DataObjects;

namespace CloudAdminCommon.Interfaces
{
    /// <summary>
    /// The window that hosts the documents the connection manager opens (the main form).
    /// </summary>
    public interface IConnectionPanel
    {
        IConnectionDocument AddNewConnectionDocument(ConnectionParameter connectionParams);
        IOverviewDocument AddNewOverviewDocument();
        IExtAppDocument AddNewExtAppDocument();
        void StartExtApp(IExtAppDocument document, ExtAppParameter extappParams, bool noArgs, Guid credId);
    }
}
