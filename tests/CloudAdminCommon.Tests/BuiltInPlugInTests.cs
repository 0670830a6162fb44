using System.Collections.Generic;
using System.IO;
using CloudAdminAPI.Access;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.PlugIns;
using Xunit;
using BaseIds = CloudAdminAPI.BaseIds;

namespace CloudAdminCommon.Tests
{
    /// <summary>
    /// CloudAdminCommon.dll loaded as the first standard plug-in.
    /// </summary>
    public class BuiltInPlugInTests
    {
        public BuiltInPlugInTests()
        {
            PlugInAccessor.LoadPlugIns(Path.GetDirectoryName(typeof(PlugInCommon).Assembly.Location), new List<string> { "CloudAdminCommon.dll" });
        }

        [Fact]
        public void ConnectionsFolderTakesConnectionsAndCredentialsFolderRefusesThem()
        {
            INodeType connections = NodeTypesAccessor.GetNodeType(BaseIds.NodeTypeIds.FolderConnections);
            INodeType credentials = NodeTypesAccessor.GetNodeType(BaseIds.NodeTypeIds.FolderCredentials);
            Assert.Contains(connections.Childs, r => r.NodeTypeId == BaseIds.NodeTypeIds.Connection);
            Assert.DoesNotContain(credentials.Childs, r => r.NodeTypeId == BaseIds.NodeTypeIds.Connection);
            Assert.Contains(credentials.Childs, r => r.NodeTypeId == BaseIds.NodeTypeIds.Credential);
        }

        /// <summary>
        /// Every page is created as the dialog creates it: from the assembly and full type name.
        /// </summary>
        [Fact]
        public void EveryBuiltInPageIsCreatedFromItsRegistration()
        {
            foreach (INodeRoleProperties page in new PlugInCommon().GetPlugInNodeRoleProperties())
            {
                INodeRoleProperties registered = NodeRolePropertiesAccessor.GetNodeTypeProperty(page.NodeTypeId, page.RolePropertiesId);
                Assert.True(registered.PropertyControl != null, page.PropertyControlFullname);
            }
        }
    }
}
