/*
 * Describes an external-application connection type to the host: its name, one node role in the
 * remote-access group, and two property pages for connection folders and connections under that
 * role. It also creates the client control for the ExtApp protocol and recognises such a control
 * by the process id it holds. Each method builds its result fresh on every call and keeps no state
 * between calls.
 */
using System;
using System.Collections.Generic;
using CloudAdminAPI.Interfaces;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.DataObjects;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Interfaces;
using System.Windows.Forms;
using PlugInExtApp.Controls;

namespace PlugInExtApp
{

    public class PlugInExtApp : IPlugIn, IPlugInNodeRoleProperties, IPlugInNodeRoles, IPlugInConnectionControl, IPlugInCheckClientControl
    {
        //----------------------------
        //  Properties IPlugIn_
        //----------------------------
        //
        public string GetPlugInName
        {
            // The display name comes from the resource file, so it changes with the resources
            // rather than the code.
            get { return Properties.Resources.PlugIn_Name; }
        }
        //----------------------------
        // Methods IPlugInNodeRoleProperties
        //----------------------------
        //
        public List<INodeRoleProperties> GetPlugInNodeRoleProperties()
        {
            // Both entries use the same node types and the same NodeRoleId, which ties them to the
            // role returned by GetPlugInNodeRoles.
            List<INodeRoleProperties> list = new List<INodeRoleProperties>();

            list.Add(new NodeRoleProperties()
            {
                NodeTypeIdList = new List<Guid>() { NodeTypeIds.FolderConnections, NodeTypeIds.Connection },
                RolePropertiesId = NodeRolePropertyIds.ExtAppAssignment,
                Text = Properties.Resources.NodeRoleProperties_ExtApp_General_Text,
                PropertyControlFullname = "PlugInExtApp.Controls.ConnectionPropertiesControl",
                PropertyDataObject = new ConnectionExtAppProperties(),
                NodeRoleId = NodeRoleIds.RemoteAccessExtApp,
                AllowedUsageType = PropertiesAllowedUsageTypes.DefaultInherit,
                HelpTopicId = 2601
            });
            // The application the connection starts: ExtAppClientControl reads these settings.
            list.Add(new NodeRoleProperties()
            {
                NodeTypeIdList = new List<Guid>() { NodeTypeIds.FolderConnections, NodeTypeIds.Connection },
                RolePropertiesId = NodeRolePropertyIds.ExtApp_General,
                Text = Properties.Resources.Properties_General_Caption,
                PropertyControlFullname = "PlugInExtApp.Controls.ExtAppPropertiesControl",
                PropertyDataObject = new global::PlugInExtApp.DataObjects.ExtAppGeneralProperties(),
                NodeRoleId = NodeRoleIds.RemoteAccessExtApp,
                AllowedUsageType = PropertiesAllowedUsageTypes.DefaultInherit,
                HelpTopicId = 2601
            });

          // Entries come back in the order they were added: the assignment page first, then the
          // general page.
          return  list;
        }
        //----------------------------
        // Methods IPlugInNodeRoles
        //----------------------------
        //
        public List<INodeRole> GetPlugInNodeRoles()
        {
            List<INodeRole> list = new List<INodeRole>();

            // This is the only role returned, and its NodeRoleId is the one both property entries
            // refer to.
            list.Add(new NodeRole()
            {
                NodeRoleId = NodeRoleIds.RemoteAccessExtApp,
                NodeRoleGroupId = NodeRoleGroupIds.RemoteAccess,
                Text = Properties.Resources.NodeRole_ExtApp_Text,
                ImageId = ImageIds.Application
            });

            return list;
        }
        //----------------------------
        // Methods IPlugInConnectionControl
        //----------------------------
        //
        public IClientControl GetClientControl(ConnectionProtocols protocol)
        {
            // Only the ExtApp protocol is handled. Any other protocol gets null, which the caller
            // must check for.
            if (protocol == ConnectionProtocols.ExtApp)
            {
                return new ExtAppClientControl();
            }
            return null;
        }
        //--------------------------------
        //  Methods IPlugInCheckClientControl
        //--------------------------------
        //
        public bool IsClientControlKnownType(Control ctrl, int processId)
        {
            // The type check comes before the cast, so controls of other types return false and
            // never reach the cast.
            if (ctrl is ExtAppClientControl)
            {
                // A known control only matches if its started process has exactly this id. A
                // different process id also gives false.
                if (((ExtAppClientControl)ctrl).ExtAppProcess.Id == processId)
                  return true;
            }
            return false;
        }
    }
}
