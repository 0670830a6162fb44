using System;
using System.Collections.Generic;
using CloudAdminAPI.Access;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using DevComponents.AdvTree;
using DevComponents.DotNetBar;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// Builds the navigation tree from the items: each node's Tag is its item id and its DataKey
    /// the image id of its node type; a connection's sessions hang below it. ExpandedNodes and
    /// SelectedNodeId are restored while building.
    /// </summary>
    public static class TreeBuilder
    {
        public static List<Guid> ExpandedNodes;
        public static Guid SelectedNodeId;

        public static void CreateRootNodes(List<IBaseItem> rootItems, AdvTree tree, SuperTooltip superTooltip, int imageSize)
        {
            tree.BeginUpdate();
            try
            {
                foreach (IBaseItem item in rootItems)
                {
                    Node node = CreateNode(item, superTooltip, imageSize);
                    tree.Nodes.Add(node);
                    AddChilds(node, item, superTooltip, imageSize, tree);
                    if (item.ItemId == SelectedNodeId) tree.SelectedNode = node;
                }
            }
            finally
            {
                tree.EndUpdate();
            }
        }

        /// <summary>
        /// Builds the children of the item's node again.
        /// </summary>
        public static void RefreshNodeChilds(NodeCollection nodes, IBaseItem item, SuperTooltip superTooltip, int imageSize)
        {
            if (item == null) return;
            Node node = TreeHelper.GetNodeById(nodes, item.ItemId);
            if (node == null) return;
            node.Nodes.Clear();
            AddChilds(node, item, superTooltip, imageSize, null);
        }

        /// <summary>
        /// Shows the item's text, image and tooltip on its node.
        /// </summary>
        public static void RefreshNode(IBaseItem item, SuperTooltip superTooltip)
        {
            Node node = item.GetAssignedNode();
            if (node == null) return;
            node.Text = item.Text;
            SetImage(node, item, node.Image != null && node.Image.Width > 16 ? 24 : 16);
            SetTooltip(node, item, superTooltip);
        }

        public static void CreateTooltips(NodeCollection nodes, SuperTooltip superTooltip)
        {
            foreach (Node node in nodes)
            {
                if (node.Tag is Guid)
                {
                    IBaseItem item = DataAccessor.BaseItemGet((Guid)node.Tag);
                    if (item != null) SetTooltip(node, item, superTooltip);
                }
                CreateTooltips(node.Nodes, superTooltip);
            }
        }

        /// <summary>
        /// The ids of the expanded nodes, added to list (a new list when null).
        /// </summary>
        public static List<Guid> ExpandedNodesGet(NodeCollection nodes, List<Guid> list)
        {
            if (list == null) list = new List<Guid>();
            foreach (Node node in nodes)
            {
                if (node.Expanded && node.Tag is Guid && !list.Contains((Guid)node.Tag))
                    list.Add((Guid)node.Tag);
                ExpandedNodesGet(node.Nodes, list);
            }
            return list;
        }

        private static Node CreateNode(IBaseItem item, SuperTooltip superTooltip, int imageSize)
        {
            Node node = new Node { Text = item.Text };
            // a favourite link shows the text of the item it links to, as the favourites menu does
            if (item.NodeTypeId == NodeTypeIds.FavoritesLink)
            {
                IBaseItem linkItem = DataAccessor.BaseItemGet(new Guid(item.ExternalId));
                if (linkItem != null) node.Text = linkItem.Text;
            }
            node.Tag = item.ItemId;
            INodeType nodeType = NodeTypesAccessor.GetNodeType(item.NodeTypeId);
            node.DataKey = nodeType != null ? nodeType.ImageId : item.ImageId;
            SetImage(node, item, imageSize);
            item.SetAssignedNode(node);
            SetTooltip(node, item, superTooltip);
            return node;
        }

        private static void AddChilds(Node node, IBaseItem item, SuperTooltip superTooltip, int imageSize, AdvTree tree)
        {
            foreach (IBaseItem child in DataAccessor.BaseItemGetChilds(item.ItemId))
            {
                Node childNode = CreateNode(child, superTooltip, imageSize);
                node.Nodes.Add(childNode);
                AddChilds(childNode, child, superTooltip, imageSize, tree);
                if (tree != null && child.ItemId == SelectedNodeId) tree.SelectedNode = childNode;
            }
            if (item.NodeTypeId == NodeTypeIds.Connection)
            {
                foreach (SessionItem session in SessionWatcher.Instance.GetSessions(item.ItemId))
                {
                    // a session stands for its connection when selected
                    Node sessionNode = new Node { Text = string.Format("{0} ({1}, {2})", session.UserName, session.SessionID, session.SessionState) };
                    sessionNode.Tag = item.ItemId;
                    sessionNode.DataKey = ImageIds.Session;
                    sessionNode.Image = imageSize == 16 ? ImagesAccessor.GetImage16(ImageIds.Session) : ImagesAccessor.GetImage24(ImageIds.Session);
                    node.Nodes.Add(sessionNode);
                }
            }
            if (ExpandedNodes != null && ExpandedNodes.Contains(item.ItemId))
                node.Expanded = true;
        }

        private static void SetImage(Node node, IBaseItem item, int imageSize)
        {
            Guid imageId = Guid.Empty.Equals(item.ImageId) ? (Guid)node.DataKey : item.ImageId;
            node.Image = imageSize == 16 ? ImagesAccessor.GetImage16(imageId) : ImagesAccessor.GetImage24(imageId);
        }

        private static void SetTooltip(Node node, IBaseItem item, SuperTooltip superTooltip)
        {
            if (superTooltip == null) return;
            superTooltip.SetSuperTooltip(node, string.IsNullOrEmpty(item.Description) ? null :
                new SuperTooltipInfo(item.Text, string.Empty, item.Description, null, null, eTooltipColor.Office2003));
        }
    }
}
