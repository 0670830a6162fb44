using System;
using System.Collections.Generic;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using DevComponents.AdvTree;
using DevComponents.DotNetBar.Controls;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// Fills a combo tree with the credential folders and items, each node tagged with its id.
    /// </summary>
    public static class ComboTreeHelper
    {
        public static void FillWithCredentials(ComboTree comboTree)
        {
            comboTree.Nodes.Clear();
            // the empty first entry stands for no credential, so that a node is always selected
            comboTree.Nodes.Add(new Node { Text = string.Empty, Tag = Guid.Empty });
            IBaseItem root = DataAccessor.GetRootItem(NodeTypeIds.FolderCredentials);
            if (root != null)
                AddChilds(comboTree.Nodes, root.ItemId);
        }

        private static void AddChilds(NodeCollection nodes, Guid parentId)
        {
            foreach (IBaseItem item in DataAccessor.BaseItemGetChilds(parentId))
            {
                if (item.NodeTypeId != NodeTypeIds.FolderCredentials && item.NodeTypeId != NodeTypeIds.Credential) continue;
                Node node = new Node { Text = item.Text };
                node.Tag = item.ItemId;
                node.Image = ImagesAccessor.GetImage16(item.ImageId);
                nodes.Add(node);
                if (item.NodeTypeId == NodeTypeIds.FolderCredentials)
                    AddChilds(node.Nodes, item.ItemId);
            }
        }

        /// <summary>
        /// Selects the node of the id; Guid.Empty or an unknown id selects the empty first entry.
        /// </summary>
        public static void SetItem(ComboTree comboTree, Guid itemId)
        {
            comboTree.SelectedNode = TreeHelper.GetNodeById(comboTree.Nodes, itemId) ?? (comboTree.Nodes.Count > 0 ? comboTree.Nodes[0] : null);
        }
    }
}
