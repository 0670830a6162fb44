using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using CloudAdminCommon.DataObjects;

namespace CloudAdminCommon.Interfaces
{
    /// <summary>
    /// Raised by a client control without arguments; the document knows which control it hosts.
    /// </summary>
    public delegate void ClientEventHandlerDelegate();

    /// <summary>
    /// Raised by a client control when the address it shows changes.
    /// </summary>
    public delegate void UrlChangedEventHandlerDelegate(string url);

    /// <summary>
    /// The control a connection plug-in hands to the host for one session (a UserControl).
    /// </summary>
    public interface IClientControl
    {
        event ClientEventHandlerDelegate OnConnected;
        event ClientEventHandlerDelegate OnDisconnected;
        event ClientEventHandlerDelegate OnRequestLeaveFullScreen;
        event ClientEventHandlerDelegate OnRequestGoFullScreen;
        event ClientEventHandlerDelegate OnRequestContainerMinimize;
        event ClientEventHandlerDelegate OnConfirmClose;

        bool Connect(ConnectionParameter connParams, CredentialsParameter credParams);
        void Disconnect();
        void FullScreen();
        void LeaveFullScreen();

        int DesktopWidth { get; }
        int DesktopHeight { get; }
        bool SizeAdjusted { get; }

        List<ToolStripItem> AdministrationToolbarMenuItems { get; }
        List<ToolStripItem> AdministrationContextMenuItems { get; }
    }

    /// <summary>
    /// A client control whose session may span several remote monitors.
    /// </summary>
    public interface IClientControlMultiMonitor
    {
        bool MultiMonitor { get; }
        Rectangle RemoteMonitorBounds { get; }
        Form FindForm();
    }

    /// <summary>
    /// A client control that can span its session over all local monitors.
    /// </summary>
    public interface IClientControlSpan
    {
        void Span();
    }

    /// <summary>
    /// A client control that wants to know when its window becomes the active one.
    /// </summary>
    public interface IClientControlActivated
    {
        void ClientControlActivated();
    }
}
