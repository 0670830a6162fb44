using System;
using System.Collections.Generic;
using System.Windows.Forms;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using DevComponents.AdvTree;
using DevComponents.DotNetBar;
using DevComponents.DotNetBar.Controls;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// Finds the items a plug-in menu item was chosen for.
    /// </summary>
    public static class ContextMenuHelper
    {
        /// <summary>
        /// The ids selected in the tree or search grid that the menu item (sender) was opened on
        /// (PlugInAccessor.GetExtensionMenuItemsForNode keeps that control in the item's Tag). A
        /// favourites link stands for the item it points to.
        /// </summary>
        public static List<Guid> GetSelectedIdsFromSender(object sender)
        {
            List<Guid> ids = new List<Guid>();
            DevComponents.DotNetBar.BaseItem menuItem = sender as DevComponents.DotNetBar.BaseItem;
            if (menuItem == null) return ids;
            // a sub-menu item has no Tag of its own: the top item of the plug-in's menu holds the control
            while (menuItem.Tag == null && menuItem.Parent != null) menuItem = menuItem.Parent;

            if (menuItem.Tag is AdvTree)
            {
                foreach (Node node in ((AdvTree)menuItem.Tag).SelectedNodes)
                {
                    if (node.Tag is Guid) AddId(ids, (Guid)node.Tag);
                }
            }
            else if (menuItem.Tag is DataGridViewX)
            {
                foreach (DataGridViewRow row in ((DataGridViewX)menuItem.Tag).SelectedRows)
                {
                    FindItem findItem = row.DataBoundItem as FindItem;
                    if (findItem != null) AddId(ids, findItem.Id);
                }
            }
            return ids;
        }

        private static void AddId(List<Guid> ids, Guid id)
        {
            IBaseItem item = DataAccessor.BaseItemGet(id);
            if (item != null && item.NodeTypeId == CloudAdminAPI.BaseIds.NodeTypeIds.FavoritesLink)
                id = new Guid(item.ExternalId);
            if (!ids.Contains(id)) ids.Add(id);
        }
    }
}
