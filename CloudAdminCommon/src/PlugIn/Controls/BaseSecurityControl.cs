using System;
using System.Collections.Generic;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using CloudAdminAPI.Interfaces;
using CloudAdminAPI.Security;
using CloudAdminCommon.Access;
using CloudAdminCommon.Interfaces;

namespace CloudAdminCommon.PlugIns.Controls
{
    /// <summary>
    /// NodeRolePropertyIds.BaseSecurity: the rights each security group holds on the item, one
    /// check box per security type of its node type. Without own rights for a group the item
    /// inherits them from its parents. No property row: the rights of the groups shown are stored
    /// after the dialog saved the item (AfterSave).
    /// </summary>
    public class BaseSecurityControl : UserControl, IPropertiesControl, INodeRolePropertiesBaseItemAccess, IPropertiesControlSave
    {
        private readonly ComboBox comboGroups = new ComboBox { Name = "Group", Dock = DockStyle.Top, DropDownStyle = ComboBoxStyle.DropDownList };
        private readonly CheckedListBox listIdents = new CheckedListBox { Name = "Rights", Dock = DockStyle.Fill, CheckOnClick = true };
        private readonly List<SecurityGroup> m_Groups = new List<SecurityGroup>();
        private readonly List<ItemSecurityType> m_Types = new List<ItemSecurityType>();
        private readonly Dictionary<Guid, List<string>> m_Idents = new Dictionary<Guid, List<string>>();
        private SecurityGroup m_Shown;

        public BaseSecurityControl()
        {
            Controls.Add(listIdents);
            Controls.Add(comboGroups);
            Size = new System.Drawing.Size(450, 300);
            comboGroups.SelectedIndexChanged += delegate { ShowGroup(m_Groups[comboGroups.SelectedIndex]); };
        }

        public IBaseItem BaseItem { get; set; }

        public object Properties
        {
            get
            {
                KeepShown();
                return null;
            }
            set
            {
                m_Shown = null;
                m_Idents.Clear();
                m_Groups.Clear();
                m_Types.Clear();
                comboGroups.Items.Clear();
                listIdents.Items.Clear();
                if (BaseItem == null)
                    return;
                m_Types.AddRange(SecurityTypesAccessor.SecurityTypesGet(BaseItem.NodeTypeId));
                m_Types.Sort();
                foreach (ItemSecurityType type in m_Types)
                    listIdents.Items.Add(type.ResourceText);
                m_Groups.AddRange(DataAccessor.SecurityGroupGetAll());
                foreach (SecurityGroup group in m_Groups)
                    comboGroups.Items.Add(group.Groupname);
                if (m_Groups.Count > 0)
                    comboGroups.SelectedIndex = 0;
            }
        }

        public bool ReadOnly
        {
            set
            {
                listIdents.Enabled = !value;
            }
        }

        private void ShowGroup(SecurityGroup group)
        {
            KeepShown();
            m_Shown = group;
            if (!m_Idents.ContainsKey(group.GroupId))
                m_Idents[group.GroupId] = new List<string>(DataAccessor.SecurityAssignmentsGroupItemGet(group.GroupId, BaseItem.ItemId) ?? new List<string>());
            for (int i = 0; i < m_Types.Count; i++)
                listIdents.SetItemChecked(i, m_Idents[group.GroupId].Contains(m_Types[i].SecurityIdent));
        }

        private void KeepShown()
        {
            if (m_Shown == null)
                return;
            List<string> idents = new List<string>();
            foreach (int index in listIdents.CheckedIndices)
                idents.Add(m_Types[index].SecurityIdent);
            m_Idents[m_Shown.GroupId] = idents;
        }

        public void AfterSave()
        {
            KeepShown();
            foreach (SecurityGroup group in m_Groups)
            {
                if (m_Idents.ContainsKey(group.GroupId))
                    DataAccessor.SecurityIdentsOfGroupSet(new SecurityGroupAssignments { ItemId = BaseItem.ItemId, GroupId = group.GroupId, GroupName = group.Groupname, SecurityIdents = m_Idents[group.GroupId] });
            }
        }
    }
}
