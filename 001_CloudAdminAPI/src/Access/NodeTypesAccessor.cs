/*
 * Keeps a process-wide registry of node types, looked up by NodeTypeId, and attaches parent-child
 * relations to registered types. A parent type must therefore be registered before its relations.
 */
using System;
using System.Collections.Generic;
using CloudAdminAPI.Interfaces;

namespace CloudAdminAPI.Access
{
    public class NodeTypesAccessor
    {
        private static List<INodeType> m_NodeTypes = new List<INodeType>();

        public static INodeType GetNodeType(Guid typeId)
        {
            return m_NodeTypes.Find(cp => cp.NodeTypeId == typeId);
        }

        public static void SetNodeType(INodeType nodeType)
        {
            // The first registration for an id wins, and later duplicates are dropped.
            if (GetNodeType(nodeType.NodeTypeId) != null) return;
            m_NodeTypes.Add(nodeType);
        }

        public static void SetChildRelation(INodeRelation nodeRelation)
        {
            INodeType nodeType = GetNodeType(nodeRelation.NodeParentTypeId);
            if (nodeType == null) return;
            nodeType.Childs.Add(nodeRelation);
        }
    }
}
