/*
 * Holds one node of a tree as a serializable data object: its identity (Id and ObjectType),
 * display text, lock and audit fields, and links to a parent item, a child list and a WinForms
 * TreeNode. Equality and hashing use only Id and ObjectType, so two instances that match on those
 * count as the same item whatever their other fields hold. Clone makes a new item carrying only a
 * handful of the fields. Most members are plain get/set pairs with no validation.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;

namespace UpgradeHelper2012.OldClasses
{
    [Serializable]
    public class TreeNodeItem : UpgradeHelper2012.OldClasses.ITreeNodeItem, ICloneable
    {
        /// <summary>
        /// String fields start as empty rather than null, so reading Text, Description and similar
        /// properties gives an empty string until a value is assigned.
        /// </summary>
        private string m_Text = string.Empty;
        private string m_Description = string.Empty;
        private string m_Tooltip = string.Empty;
        private int m_Id;
        private int m_ParentId;
        private ObjectTypes m_ObjectType;
        private DateTime m_LastUpdate;
        private string m_LastUpdateBy = string.Empty;
        private TreeNode m_TreeNode;
        private int m_TabPageCount;
        private bool m_Locked;
        private bool m_LockedByCurrentUser;
        private DateTime m_LockedDateTime;
        private string m_LockedBy = string.Empty;
        private string m_LockedMachine = string.Empty;
        /// <summary>
        /// CanRename and Initialized default to true for a new item; the other booleans default to
        /// false.
        /// </summary>
        private bool m_CanRename = true;
        private string m_ExtraTag = string.Empty;
        private string m_ExternalIdentifier = string.Empty;
        private bool m_InternalStateCopy = false;
        private bool m_Initialized = true;
        private int m_ImageIndex;
        private int m_ExtendedImageId;
        private string m_ExtendedImageString = string.Empty;
        private int m_TemplateId;
        
        /// <summary>
        /// Parent and child links are held only here; nothing in this class keeps them consistent
        /// with ParentId or with each other.
        /// </summary>
        private TreeNodeItem m_ParentTreeNodeItem;
        private List<TreeNodeItem> m_ChildTreeNodeItems;

        public int Id
        {
            set { m_Id = value; }
            get { return m_Id; }
        }
        public int ParentId
        {
            set { m_ParentId = value; }
            get { return m_ParentId; }
        }
        public ObjectTypes ObjectType
        {
            set { m_ObjectType = value; }
            get { return m_ObjectType; }
        }
        public string Text
        {
            set { m_Text = value; }
            get { return m_Text; }
        }
        public string Description
        {
            get { return m_Description; }
            set { m_Description = value; }
        }
        public string Tooltip
        {
            set { m_Tooltip = value; }
            get { return m_Tooltip; }
        }
        public DateTime LastUpdate
        {
            set { m_LastUpdate = value; }
            get { return m_LastUpdate; }
        }
        public string LastUpdateBy
        {
            set { m_LastUpdateBy = value; }
            get { return m_LastUpdateBy; }
        }
        public string ExtraTag
        {
            set { m_ExtraTag = value; }
            get { return m_ExtraTag; }
        }
        public bool Locked
        {
            set { m_Locked = value; }
            get { return m_Locked; }
        }
        public bool LockedByCurrentUser
        {
            set { m_LockedByCurrentUser = value; }
            get { return m_LockedByCurrentUser; }
        }
        public DateTime LockedDateTime
        {
            set { m_LockedDateTime = value; }
            get { return m_LockedDateTime; }
        }
        public string LockedBy
        {
            set { m_LockedBy = value; }
            get { return m_LockedBy; }
        }
        public string LockedMachine
        {
            set { m_LockedMachine = value; }
            get { return m_LockedMachine; }
        }
        public int TabPageCount
        {
            set { m_TabPageCount = value; }
            get { return m_TabPageCount; }
        }
        public TreeNode TreeNode
        {
            set { m_TreeNode = value; }
            get { return m_TreeNode; }
        }
        /// <summary>
        /// Write-only: the color goes straight to the attached TreeNode and is not stored, so a
        /// value set before TreeNode is assigned is dropped.
        /// </summary>
        public Color ForeColor
        {
            set 
            { 
            	if (m_TreeNode != null)
				{
            		m_TreeNode.ForeColor = value;
             	}
            }
        }
        public bool CanRename
        {
            set { m_CanRename = value; }
            get { return m_CanRename; }
        }
        public bool InternalStateCopy
        {
            set { m_InternalStateCopy = value; }
            get { return m_InternalStateCopy; }
        }
        public bool Initialized
        {
            set { m_Initialized = value; }
            get { return m_Initialized; }
        }
        public int ImageIndex
        {
            set { m_ImageIndex = value; }
            get { return m_ImageIndex; }
        }

        public override bool Equals(object obj)
        {
            // Null or any object that is not a TreeNodeItem gives false; subclass instances pass
            // this check.
            if (!(obj is TreeNodeItem)) return false;
            // Only Id and ObjectType are compared, so two items with Id 5 and the same ObjectType
            // are equal even if their Text differs, while two items with Id 5 and different
            // ObjectTypes are not.
            if (((TreeNodeItem)obj).Id == this.Id && ((TreeNodeItem)obj).ObjectType == this.ObjectType) return true;

            return false;
        }
        /// <summary>
        /// The hash comes from Id and ObjectType, so two items that compare equal hash the same.
        /// Hash-based collections such as Dictionary or HashSet then treat them as the same key.
        /// </summary>
        public override int GetHashCode()
        {
            // unchecked lets the multiply wrap instead of throwing in a checked build; for example
            // Id 2 gives 794, which is then XORed with the ObjectType hash.
            return unchecked(m_Id * 397) ^ m_ObjectType.GetHashCode();
        }

        public TreeNodeItem()
        { }
        
		public TreeNodeItem(string extraTag)
		{
		   m_ExtraTag = extraTag;
		}

        public TreeNodeItem ParentTreeNodeItem
        {
            get { return m_ParentTreeNodeItem; }
			set { m_ParentTreeNodeItem = value; }
        }

        public List<TreeNodeItem> ChildTreeNodeItems
        {
            get
            {
                // Creates the list on first read, so callers can add children without a null
                // check; assigning null through the setter resets it, and the next read creates a
                // fresh empty list.
                if (m_ChildTreeNodeItems == null)
                {
                    m_ChildTreeNodeItems = new List<TreeNodeItem>();
                }
                return m_ChildTreeNodeItems;
            }

			set { m_ChildTreeNodeItems = value; }
        }

        public string ExternalIdentifier
        {
            set { m_ExternalIdentifier = value; }
            get { return m_ExternalIdentifier; }
        }

        public int ExtendedImageId
        {
            set { m_ExtendedImageId = value; }
            get { return m_ExtendedImageId; }
        }

        public string ExtendedImageString
        {
            get { return m_ExtendedImageString; }
            set { m_ExtendedImageString = value; }
        }

		public int TemplateId
		{
			set { m_TemplateId = value; }
			get { return m_TemplateId; }
		}

        /// <summary>
        /// Copies only CanRename, Description, Id, ImageIndex, ObjectType, ParentId and Text; the
        /// tooltip, lock, audit, tag, image and template fields and the TreeNode, parent and child
        /// links keep their defaults. The copy is equal to the original under Equals, and callers
        /// must cast the returned object.
        /// </summary>
        public object Clone()
        {
            TreeNodeItem tItem = new TreeNodeItem();

            tItem.CanRename = this.CanRename;
            tItem.Description = Description;
            tItem.Id = Id;
            tItem.ImageIndex = ImageIndex;
            tItem.ObjectType = ObjectType;
            tItem.ParentId = ParentId;
            tItem.Text = Text;

            return tItem;


        }
    }

}
