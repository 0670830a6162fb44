/*
 * Serializable record of node ids, a copy flag and a node type id.
 */
using System;
using System.Collections.Generic;

namespace CloudAdminConsole.Helper
{
    [Serializable]
    public class NodesCopyData
    {
        public List<Guid> NodeIds;
        public bool Copy;
        public Guid CopyNodeTypeId;
    }
}
