using System;
using System.Collections.Generic;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using DevComponents.AdvTree;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// Lookups in the navigation tree, whose nodes carry the item id in their Tag.
    /// </summary>
    public static class TreeHelper
    {
        public static Node GetNodeById(NodeCollection nodes, Guid id)
        {
            if (nodes == null)
                return null;
            foreach (Node node in nodes)
            {
                if (node.Tag is Guid && (Guid)node.Tag == id)
                    return node;
                Node found = GetNodeById(node.Nodes, id);
                if (found != null)
                    return found;
            }
            return null;
        }

        public static void SelectNodeById(AdvTree tree, Guid id)
        {
            Node node = GetNodeById(tree.Nodes, id);
            if (node != null)
                tree.SelectedNode = node;
        }

        /// <summary>
        /// Adds the id of the node and of all nodes below it to ids.
        /// </summary>
        public static List<Guid> GetNodeChildIds(Node node, List<Guid> ids)
        {
            if (ids == null)
                ids = new List<Guid>();
            if (node.Tag is Guid && !ids.Contains((Guid)node.Tag))
                ids.Add((Guid)node.Tag);
            foreach (Node child in node.Nodes)
                GetNodeChildIds(child, ids);
            return ids;
        }

        /// <summary>
        /// The items of all nodes below node, of the given node type (Guid.Empty: all types).
        /// </summary>
        public static List<IBaseItem> GetNodeChildBaseItemsByType(Node node, List<IBaseItem> items, Guid nodeTypeId)
        {
            if (items == null)
                items = new List<IBaseItem>();
            foreach (Node child in node.Nodes)
            {
                IBaseItem item = child.Tag is Guid ? DataAccessor.BaseItemGet((Guid)child.Tag) : null;
                if (item != null && (nodeTypeId == Guid.Empty || item.NodeTypeId == nodeTypeId))
                    items.Add(item);
                GetNodeChildBaseItemsByType(child, items, nodeTypeId);
            }
            return items;
        }

        /// <summary>
        /// Collects the nodes of the tree whose ids are listed.
        /// </summary>
        public static void GetNodeCollectionFromIdList(NodeCollection nodes, ref NodeCollection result, List<Guid> ids)
        {
            foreach (Node node in nodes)
            {
                if (node.Tag is Guid && ids.Contains((Guid)node.Tag))
                    result.Add(node);
                else
                    GetNodeCollectionFromIdList(node.Nodes, ref result, ids);
            }
        }

        /// <summary>
        /// Shows the nodes below node whose text contains the search text (or that have such a
        /// node below them) and hides the others; true when node itself stays visible.
        /// </summary>
        public static bool CheckNodeVisibleBySearch(Node node, string text)
        {
            bool visible = string.IsNullOrEmpty(text) || (node.Text != null && node.Text.IndexOf(text, StringComparison.CurrentCultureIgnoreCase) >= 0);
            foreach (Node child in node.Nodes)
            {
                child.Visible = CheckNodeVisibleBySearch(child, visible ? string.Empty : text);
                visible |= child.Visible;
            }
            return visible;
        }
    }
}
