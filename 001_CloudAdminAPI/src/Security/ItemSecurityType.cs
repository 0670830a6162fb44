/*
 * Describes one permission of a node type. It carries an ident, display and group texts, an order
 * within its group and an order across groups, a standard flag, and two optional lists of related
 * idents sorted by an On or Off flag. Equals and GetHashCode look only at GroupText, while
 * CompareTo sorts by GroupOrderNum and then OrderNum. The constructors differ only in how many
 * related idents they record: none, one or two.
 */
using System;
using System.Collections.Generic;

namespace CloudAdminAPI.Security
{
    public class ItemSecurityType : IComparable
    {
        private Guid m_NodeTypeId;

        private string m_SecurityIdent = string.Empty;

        private string m_ResourceText = string.Empty;

        private string m_GroupText = string.Empty;

        private int m_OrderNum;

        private int m_GroupOrderNum;

        private bool m_Standard;

        /// <summary>
        /// Both dependent lists stay null until a constructor or setter fills them, so readers see
        /// null rather than an empty list when nothing was recorded.
        /// </summary>
        private List<string> m_DependentIdentOff;

        private List<string> m_DependentIdentOn;

        /// <summary>
        /// Leaves the strings empty, the numbers zero and both lists null.
        /// </summary>
        public ItemSecurityType()
        {
        }

        public ItemSecurityType(Guid nodeTypeId, string securityIdent, string resourceText, int orderNum, string groupText,
                                int groupOrderNum, bool standard)
        {
            m_NodeTypeId = nodeTypeId;
            m_SecurityIdent = securityIdent;
            m_ResourceText = resourceText;
            m_GroupText = groupText;
            m_Standard = standard;
            m_OrderNum = orderNum;
            m_GroupOrderNum = groupOrderNum;
        }

        public ItemSecurityType(Guid nodeTypeId, string securityIdent, string resourceText, int orderNum, string groupText,
                                int groupOrderNum, bool standard, string dependentSecurityIdent, bool dependentIdentOn)
        {
            m_NodeTypeId = nodeTypeId;
            m_SecurityIdent = securityIdent;
            m_ResourceText = resourceText;
            m_GroupText = groupText;
            m_Standard = standard;
            m_OrderNum = orderNum;
            m_GroupOrderNum = groupOrderNum;
            // The flag picks the list: true adds the ident to DependentIdentOn and false adds it
            // to DependentIdentOff. The other list stays null.
            if (dependentIdentOn)
            {
                if (m_DependentIdentOn == null) m_DependentIdentOn = new List<string>();
                m_DependentIdentOn.Add(dependentSecurityIdent);
            }
            else
            {
                if (m_DependentIdentOff == null) m_DependentIdentOff = new List<string>();
                m_DependentIdentOff.Add(dependentSecurityIdent);
            }
        }

        public ItemSecurityType(Guid nodeTypeId, string securityIdent, string resourceText, int orderNum, string groupText,
                                int groupOrderNum, bool standard, string dependentSecurityIdent, bool dependentIdentOn,
                                string dependentSecurityIdent2, bool dependentIdentOn2)
        {
            m_NodeTypeId = nodeTypeId;
            m_SecurityIdent = securityIdent;
            m_ResourceText = resourceText;
            m_GroupText = groupText;
            m_Standard = standard;
            m_OrderNum = orderNum;
            m_GroupOrderNum = groupOrderNum;
            if (dependentIdentOn)
            {
                if (m_DependentIdentOn == null) m_DependentIdentOn = new List<string>();
                m_DependentIdentOn.Add(dependentSecurityIdent);
            }
            else
            {
                if (m_DependentIdentOff == null) m_DependentIdentOff = new List<string>();
                m_DependentIdentOff.Add(dependentSecurityIdent);
            }
            // The second ident is placed independently of the first. With flags true and false,
            // each list gets one ident. With both flags true, DependentIdentOn holds two idents in
            // argument order and DependentIdentOff stays null.
            if (dependentIdentOn2)
            {
                if (m_DependentIdentOn == null) m_DependentIdentOn = new List<string>();
                m_DependentIdentOn.Add(dependentSecurityIdent2);
            }
            else
            {
                if (m_DependentIdentOff == null) m_DependentIdentOff = new List<string>();
                m_DependentIdentOff.Add(dependentSecurityIdent2);
            }
        }

        #region Props

        public Guid NodeTypeId
        {
            get { return m_NodeTypeId; }
            set { m_NodeTypeId = value; }
        }

        public string SecurityIdent
        {
            get { return m_SecurityIdent; }
            set { m_SecurityIdent = value; }
        }

        public string ResourceText
        {
            get { return m_ResourceText; }
            set { m_ResourceText = value; }
        }

        public string GroupText
        {
            get { return m_GroupText; }
            set { m_GroupText = value; }
        }

        public int OrderNum
        {
            get { return m_OrderNum; }
            set { m_OrderNum = value; }
        }

        public int GroupOrderNum
        {
            get { return m_GroupOrderNum; }
            set { m_GroupOrderNum = value; }
        }


        public bool Standard
        {
            get { return m_Standard; }
            set { m_Standard = value; }
        }

        public List<string> DependentIdentOff
        {
            get { return m_DependentIdentOff; }
            set { m_DependentIdentOff = value; }
        }

        public List<string> DependentIdentOn
        {
            get { return m_DependentIdentOn; }
            set { m_DependentIdentOn = value; }
        }

        #endregion

        #region Equals Implementation

        public override bool Equals(Object obj)
        {
            // IsInstanceOfType accepts subclasses and returns false for null.
            if (!typeof(ItemSecurityType).IsInstanceOfType(obj))
                return false;
            var secItem = obj as ItemSecurityType;
            // Only GroupText is compared, so two different idents in the same group are equal.
            // List.Contains and List.Remove therefore match these entries by group.
            return m_GroupText == secItem.GroupText;
        }

        #endregion

        #region IComparable Member

        public int CompareTo(object obj)
        {
            // obj must be an ItemSecurityType. For null or any other type, secItem is null and the
            // property access below throws NullReferenceException.
            var secItem = obj as ItemSecurityType;
            // For example, group 1 order 30 against group 5 order 50 compares the group numbers
            // and gives a negative result. Within group 1, order 10 against 20 is also negative.
            return GroupOrderNum.Equals(secItem.GroupOrderNum) ? OrderNum.CompareTo(secItem.OrderNum) : GroupOrderNum.CompareTo(secItem.GroupOrderNum);
        }

        #endregion

        public override int GetHashCode()
        {
            // Hashes the same field that Equals compares, with 0 for a null GroupText, so equal
            // entries land in one bucket.
            return m_GroupText == null ? 0 : m_GroupText.GetHashCode();
        }
    }
}
