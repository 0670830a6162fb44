using DevComponents.AdvTree;
using DevComponents.DotNetBar;
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using CloudAdminAPI.DataObjects;

namespace CloudAdminAPI.Interfaces
{
    /// <summary>
    /// Ermöglicht den Zugriff auf die Frmports-Anwendung.
    /// </summary>
    public interface IDesktop
    {
        /// <summary>
        /// Single selection as id and node; the list and collection forms cover multi-selection in
        /// the tree.
        /// </summary>
        Guid SelectedNodeId { get; set; }
        List<Guid> SelectedNodeIds { get; }

        Node SelectedNode { get; set; }
        NodeCollection SelectedNodes { get; }

        /// <summary>
        /// Bild eines Nodes im Verzeichnisbaum wechseln.
        /// </summary>
        /// <param name="node">Node des Verzeichnisbaumes.</param>
        /// <param name="imageId">ImageId in cdmImage.</param>
        void ChangeNodeImage(Node node, Guid imageId);

        /// <summary>
        /// Bild eines Nodes im Verzeichnisbaum wechseln.
        /// </summary>
        /// <param name="itemId">ItemId des Nodes im Verzeichnisbaum.</param>
        /// <param name="imageId">ImageId in cdmImage.</param>
        void ChangeNodeImage(Guid itemId, Guid imageId);

        /// <summary>
        /// Ad-Nodes im Verzeichnisbaum aktualisieren.
        /// </summary>
        void RefreshNodeChilds(IBaseItem baseItem);

        /// <summary>
        /// Baum komplett neu aufbauen
        /// </summary>
        void RefreshTree();

        void OpenPropertiesDialog(IBaseItem baseItem);
        /// <summary>
        /// Returns a Guid from the dialog; createCredOutside is passed through to the dialog as
        /// given.
        /// </summary>
        Guid OpenPropertiesDialog(IWin32Window owner, IBaseItem baseItem, bool createCredOutside);

        void RefreshMessages();

        void NodeMoveUp(object sender, EventArgs e);
        void NodeMoveDown(object sender, EventArgs e);

        /// <summary>
        /// Setting callbacks: each applies one changed option to the running main window.
        /// </summary>
        void OnChangeHookManager(bool on);
        void OnChangeSysTrayIcon(SysTrayIconNotificationTypes sysTrayIcon);
        void OnChangeStatusBar(bool hide);
        void OnChangeColorStyle(eStyle eStyle);
        void OnChangeNavigationFont(System.Drawing.Font font);
        void OnChangeNavigationAntiAlias(bool on);
        void OnChangeHideLiveSearch(bool hide);
        void SetDelShortcut(bool on);

        /// <summary>
        /// Switches the window between offline and online operation.
        /// </summary>
        void SwitchOfflineMode(bool offline);
        void SetPermissionsActive(bool active);
        SuperTooltip SuperTooltip { get; }
        /// <summary>
        /// Ids of the groups assigned to the logged-in user, used for permission checks.
        /// </summary>
        List<Guid> GetAssignedGroupsForCurrentUser();

        /// <summary>
        /// Anwendung und Nutzer neu starten
        /// </summary>
        void RestartApp();

        /// <summary>
        /// Anwendung schließen
        /// </summary>
        void ExitApp();
    }
}
