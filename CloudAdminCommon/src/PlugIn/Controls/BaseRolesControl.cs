using System;
using System.Collections.Generic;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.Interfaces;

namespace CloudAdminCommon.PlugIns.Controls
{
    /// <summary>
    /// NodeRolePropertyIds.BaseRoles: the roles of the item (RDP, VNC, VMware, ...), one check box
    /// each for every role of the plug-ins that has pages for the item's node type. The dialog
    /// shows the pages of the checked roles and stores the role list it reads from Properties.
    /// </summary>
    public class BaseRolesControl : UserControl, IPropertiesControl, INodeRolePropertiesBaseItemAccess
    {
        private readonly CheckedListBox listRoles = new CheckedListBox { Name = "Roles", Dock = DockStyle.Fill, CheckOnClick = true };
        private readonly List<Guid> m_RoleIds = new List<Guid>();

        public BaseRolesControl()
        {
            Controls.Add(listRoles);
            Size = new System.Drawing.Size(450, 300);
        }

        public IBaseItem BaseItem { get; set; }

        /// <summary>
        /// Get: the checked roles. Set: shows the roles stored for the item.
        /// </summary>
        public object Properties
        {
            get
            {
                BaseItemRoleAssignments roles = new BaseItemRoleAssignments { ItemId = BaseItem.ItemId, RoleIds = new List<Guid>() };
                foreach (int index in listRoles.CheckedIndices)
                    roles.RoleIds.Add(m_RoleIds[index]);
                return roles;
            }
            set
            {
                listRoles.Items.Clear();
                m_RoleIds.Clear();
                if (BaseItem == null)
                    return;
                List<Guid> stored = DataAccessor.BaseItemRolesGet(BaseItem.ItemId);
                foreach (INodeRoleProperties page in NodeRolePropertiesAccessor.GetNodeTypeProperties(BaseItem.NodeTypeId))
                {
                    INodeRole role = NodeRolesAccessor.GetNodeRole(page.NodeRoleId);
                    if (role == null || role.NodeRoleGroupId == NodeRoleGroupIds.General || m_RoleIds.Contains(role.NodeRoleId))
                        continue;
                    m_RoleIds.Add(role.NodeRoleId);
                    listRoles.Items.Add(role.Text, stored.Contains(role.NodeRoleId));
                }
            }
        }

        public bool ReadOnly
        {
            set { listRoles.Enabled = !value; }
        }
    }
}
