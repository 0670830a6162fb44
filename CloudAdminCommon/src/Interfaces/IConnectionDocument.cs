using System;
using CloudAdminCommon.DataObjects;

namespace CloudAdminCommon.Interfaces
{
    /// <summary>
    /// Raised by a connection document about itself.
    /// </summary>
    public delegate void DocumentEventHandlerDelegate(IConnectionDocument connDoc);

    /// <summary>
    /// One open connection window holding a plug-in's client control.
    /// </summary>
    public interface IConnectionDocument
    {
        void CloseDocument();
        void SelectDocument();
        bool Connect(ConnectionParameter connParams);
        void Disconnect();

        int DesktopWidth { get; }
        int DesktopHeight { get; }
        bool SizeAdjusted { get; }
        IntPtr WndHandle { get; }
        void WndSelect();
        TD.SandDock.DockControl DockControl { get; }

        DocumentEventHandlerDelegate DocumentClosing { get; set; }
        DocumentEventHandlerDelegate DocumentActivated { get; set; }
        DocumentEventHandlerDelegate DocumentRefreshThumbnail { get; set; }
        DocumentEventHandlerDelegate OnConnected { get; set; }

        string Title { get; set; }
        string UserName { get; set; }
        bool FullscreenActive { get; set; }
        ConnectionParameter ConnectionParameter { get; set; }
        IClientControl ClientControl { get; }
    }
}
