using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Security.Principal;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Interfaces;
using PlugInVNC.Controls;
using PlugInVNC.DataObjects;
using Resources = PlugInVNC.Properties.Resources;

namespace PlugInVnc
{
    /// <summary>
    /// Entry type of the VNC plug-in: the VNC role with its three property pages, the VNC client control and a check
    /// that the viewer control is installed.
    /// </summary>
    public class PlugInVnc : IPlugIn, IPlugInNodeRoleProperties, IPlugInNodeRoles, IPlugInImages, IPlugInComponentCheck, IPlugInConnectionControl, IPlugInConnectionPort, IPlugInCheckReferenceIds
    {
        private const string ViewerFileName = "scvncctrl.dll";

        public string GetPlugInName
        {
            get { return Resources.PlugIn_Name; }
        }

        public List<INodeRoleProperties> GetPlugInNodeRoleProperties()
        {
            List<INodeRoleProperties> props = new List<INodeRoleProperties>();
            props.Add(NewPage(NodeRolePropertyIds.VNC_Connection, Resources.NodeRoleProperties_VNC_Connection_Text, "PlugInVNC.Controls.ConnectionPropertiesControl", new VNCConnectionProperties(), 2201));
            props.Add(NewPage(NodeRolePropertyIds.VNC_Experience, Resources.NodeRoleProperties_VNC_Experience_Text, "PlugInVNC.Controls.ExperiencePropertiesControl", new VNCExperienceProperties(), 2202));
            props.Add(NewPage(NodeRolePropertyIds.VNC_Resources, Resources.NodeRoleProperties_VNC_Resources_Text, "PlugInVNC.Controls.ResourcesPropertiesControl", new VNCResourcesProperties(), 2203));
            return props;
        }

        private static NodeRoleProperties NewPage(Guid id, string text, string control, object data, int helpTopicId)
        {
            return new NodeRoleProperties
            {
                NodeTypeIdList = new List<Guid> { NodeTypeIds.FolderConnections, NodeTypeIds.Connection },
                RolePropertiesId = id,
                Text = text,
                NodeRoleId = NodeRoleIds.RemoteAccessVNC,
                PropertyControlFullname = control,
                PropertyDataObject = data,
                AllowedUsageType = PropertiesAllowedUsageTypes.DefaultInherit,
                HelpTopicId = helpTopicId
            };
        }

        public List<INodeRole> GetPlugInNodeRoles()
        {
            return new List<INodeRole>
            {
                new NodeRole
                {
                    NodeRoleId = NodeRoleIds.RemoteAccessVNC,
                    NodeRoleGroupId = NodeRoleGroupIds.RemoteAccess,
                    Text = Resources.NodeRole_VNC_Text,
                    ImageId = ImageIds.NodeRole_VNC
                }
            };
        }

        public List<IBaseImage> GetPlugInImages()
        {
            return new List<IBaseImage> { new BaseImage { Icon = Resources.vnc, ImageId = ImageIds.NodeRole_VNC } };
        }

        /// <summary>
        /// Successful when the viewer control reports its version; otherwise Error, with a button that registers the
        /// control's file from the application folder.
        /// </summary>
        public List<ComponentCheckData> ExecuteCheck()
        {
            ComponentCheckData checkData = new ComponentCheckData();
            checkData.Category = Resources.NodeRole_VNC_Text;
            string version = VNCClientControl.GetVersion();
            if (!string.IsNullOrEmpty(version))
            {
                checkData.Result = ComponentCheckResult.Successful;
                checkData.Text = Resources.VersionCorrect.Replace("<0>", version);
            }
            else
            {
                checkData.Result = ComponentCheckResult.Error;
                checkData.Text = Resources.VersionError.Replace("<0>", string.Empty);
                checkData.ShowFixButton = true;
                checkData.FixButtonClick = new EventHandler(buttonFix_Click);
            }
            return new List<ComponentCheckData> { checkData };
        }

        private void buttonFix_Click(object sender, EventArgs e)
        {
            IWin32Window owner = sender is Control ? ((Control)sender).FindForm() : null;
            string file = Path.Combine(Application.StartupPath, ViewerFileName);
            if (!File.Exists(file))
            {
                MessagesAccessor.Messages.AddMessage(owner, MessageTypes.Error, Resources.MessageHeader_ErrorFixingProblem, string.Format(Resources.Message_ScvncctrlDoesNotExist, Application.StartupPath));
                return;
            }
            if (!new WindowsPrincipal(WindowsIdentity.GetCurrent()).IsInRole(WindowsBuiltInRole.Administrator))
            {
                MessagesAccessor.Messages.AddMessage(owner, MessageTypes.Error, Resources.MessageHeader_ErrorFixingProblem, Resources.Message_NoAdminRights);
                return;
            }
            try
            {
                using (Process process = Process.Start("regsvr32.exe", "/s \"" + file + "\""))
                    process.WaitForExit();
            }
            catch (Exception ex)
            {
                MessagesAccessor.Messages.AddMessage(owner, MessageTypes.Error, Resources.MessageHeader_ErrorFixingProblem, Resources.Message_CouldNotStartRegsvr32, ex);
            }
        }

        public IClientControl GetClientControl(ConnectionProtocols protocol)
        {
            if (protocol == ConnectionProtocols.VNC)
                return new VNCClientControl();
            return null;
        }

        public string GetPort(ConnectionProtocols protocol, List<object> properties)
        {
            if (protocol == ConnectionProtocols.VNC)
            {
                VNCConnectionProperties connprop = (VNCConnectionProperties)CloudAdminCommon.Helper.PropertiesHelper.GetPropertyObjectFromList(properties, typeof(VNCConnectionProperties));
                if (connprop != null)
                    return connprop.Port;
            }
            return string.Empty;
        }

        public object SetPort(ConnectionProtocols protocol, int port, ref Type propType, ref Guid propertiesId)
        {
            if (protocol == ConnectionProtocols.VNC)
            {
                VNCConnectionProperties connprop = new VNCConnectionProperties();
                connprop.Port = port.ToString();
                propType = typeof(VNCConnectionProperties);
                propertiesId = NodeRolePropertyIds.VNC_Connection;
                return connprop;
            }
            return null;
        }

        /// <summary>
        /// The connection page refers to the proxy's credentials item; it follows a changed id.
        /// </summary>
        public void CheckReferenceIds(IPropertiesItemData props, Dictionary<Guid, Guid> idsChanged)
        {
            if (props.PropertiesId == NodeRolePropertyIds.VNC_Connection)
            {
                var connProps = (VNCConnectionProperties)CommonHelper.Helper.SerializerFunctions.GetObjectFromXmlString(typeof(VNCConnectionProperties), props.XmlData);
                if (idsChanged.ContainsKey(connProps.ProxyCredentialsId))
                {
                    connProps.ProxyCredentialsId = idsChanged[connProps.ProxyCredentialsId];
                    props.XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(VNCConnectionProperties), connProps);
                }
            }
        }
    }
}
