/*
 * Holds one tree item's identity, parent link, owner, type, image, texts, ordering flags and a
 * private flag, and can be tied at runtime to a DevComponents AdvTree Node. Equals compares every
 * persisted field, while GetHashCode uses only ItemId. This stays consistent because equal items
 * always share an ItemId. CompareTo orders items for display, and Clone makes a shallow copy.
 */
using System;
using CloudAdminAPI.Interfaces;
using DevComponents.AdvTree;

namespace CloudAdminAPI.DataObjects
{
    [Serializable]
    public class BaseItem : IBaseItem, IComparable, ICloneable
    {
        private Guid m_ItemId;
        private Guid m_ParentItemId;
        private Guid m_UserId;
        private Guid m_NodeTypeId;
        private Guid m_ImageId;
        private string m_Text = string.Empty;
        private string m_Description = string.Empty;
        private bool m_Sort = true;
        private bool m_ParentSort = true;
        private string m_ExternalId = string.Empty;
        private int m_Sequence;
        private bool m_Private;
        /// <summary>
        /// Excluded from serialization, so a deserialized item has no node until SetAssignedNode is
        /// called again.
        /// </summary>
        [NonSerialized]
        private Node m_AssignedNode;

        public Node GetAssignedNode()
        {
            return m_AssignedNode;
        }

        public void SetAssignedNode(Node node)
        {
            m_AssignedNode = node;
        }

        #region IBaseItem Members

        public Guid ItemId
        {
            get { return m_ItemId; }
            set { m_ItemId = value; }
        }

        public Guid ParentItemId
        {
            get { return m_ParentItemId; }
            set { m_ParentItemId = value; }
        }

        public Guid UserId
        {
            get { return m_UserId; }
            set { m_UserId = value; }
        }

        public Guid NodeTypeId
        {
            get { return m_NodeTypeId; }
            set { m_NodeTypeId = value; }
        }

        public Guid ImageId
        {
            get { return m_ImageId; }
            set { m_ImageId = value; }
        }

        public string Text
        {
            get { return m_Text; }
            set { m_Text = value; }
        }

        public string Description
        {
            get { return m_Description; }
            set { m_Description = value; }
        }

        public bool Sort
        {
            get { return m_Sort; }
            set { m_Sort = value; }
        }

        public bool ParentSort
        {
            get { return m_ParentSort; }
            set { m_ParentSort = value; }
        }

        public int Sequence
        {
            get { return m_Sequence; }
            set { m_Sequence = value; }
        }

        public bool Private
        {
            get { return m_Private; }
            set { m_Private = value; }
        }

        public string ExternalId
        {
            get { return m_ExternalId; }
            set { m_ExternalId = value; }
        }

        #endregion
        public override bool Equals(object obj)
        {
            if (!(obj is BaseItem))
                return false;

            BaseItem item = (BaseItem) obj;
            // Compares all twelve persisted fields. The assigned Node is ignored, so the same item
            // bound to two different nodes is still equal.
            if (m_ItemId != item.ItemId ||
                m_ParentItemId != item.ParentItemId ||
                m_UserId != item.UserId ||
                m_NodeTypeId != item.NodeTypeId ||
                m_ImageId != item.ImageId ||
                m_Text != item.Text ||
                m_Description != item.Description ||
                m_ExternalId != item.ExternalId ||
                m_Sort != item.Sort ||
                m_ParentSort != item.ParentSort ||
                m_Sequence != item.Sequence ||
                m_Private != item.Private)
                return false;
            return true;
        }


        #region IComparable Members

        public int CompareTo(object obj)
        {
            // Any argument that is not a BaseItem, including null, sorts after this item.
            if (!(obj is BaseItem))
                return -1;

            var item = obj as BaseItem;
            // Only items with a parent group by node type first. For two children of one parent
            // with different types, the smaller NodeTypeId sorts first whatever their text.
            if (!m_ParentItemId.Equals(Guid.Empty) && m_NodeTypeId != item.m_NodeTypeId)
                return m_NodeTypeId.CompareTo(item.NodeTypeId);
            // Only this item's ParentSort is read; Sort is not consulted. When true, the order is
            // by culture-sensitive Text comparison; when false, by Sequence, so Sequence 3 against
            // 7 gives a negative result.
            if (m_ParentSort)
                return Text.CompareTo(item.Text);
            return Sequence.CompareTo(item.Sequence);
        }

        #endregion


        public override int GetHashCode()
        {
            return m_ItemId.GetHashCode();
        }


        #region ICloneable Members

        /// <summary>
        /// The Guids, flags and immutable strings become independent, but the clone points to the
        /// same assigned Node.
        /// </summary>
        public object Clone()
        {
            return MemberwiseClone();
        }

        #endregion
    }
}
