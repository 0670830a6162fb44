using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminAPI.Security;
using CloudAdminCommon.Interfaces;
using CommonHelper.License;
using DevComponents.DotNetBar;

namespace CloudAdminCommon.Access
{
    /// <summary>
    /// Loads the plug-in assemblies from the program's folder, registers what each declares in
    /// the CloudAdminAPI registries and routes the program's calls to the plug-ins. A plug-in that
    /// is missing or fails to load is reported in the messages and skipped.
    /// </summary>
    public static class PlugInAccessor
    {
        private static List<PlugIn> m_PlugIns = new List<PlugIn>();

        public static List<PlugIn> PlugIns
        {
            get { return m_PlugIns; }
        }

        /// <summary>
        /// Loads the standard plug-ins from the program's folder.
        /// </summary>
        public static void Initialize()
        {
            LoadPlugIns(AppDomain.CurrentDomain.BaseDirectory, ComponentStructure.StandardPlugInDlls);
        }

        /// <summary>
        /// Loads the named assemblies from the folder and registers every IPlugIn class in them.
        /// Relations are registered last, when all node types are known.
        /// </summary>
        public static void LoadPlugIns(string folder, List<string> dllNames)
        {
            if (MessagesAccessor.Messages == null)
                MessagesAccessor.Messages = new MessageHandler();

            List<PlugIn> loaded = new List<PlugIn>();
            foreach (string dllName in dllNames)
            {
                string path = Path.Combine(folder, dllName);
                if (!File.Exists(path))
                {
                    MessagesAccessor.Messages.AddMessage(null, MessageTypes.Warning, "Plug-in not found", string.Format("The plug-in {0} was not found in {1}.", dllName, folder));
                    continue;
                }
                Type[] types;
                try
                {
                    types = Assembly.LoadFrom(path).GetTypes();
                }
                catch (Exception ex)
                {
                    MessagesAccessor.Messages.AddMessage(null, MessageTypes.Error, "Plug-in not loaded", string.Format("The plug-in {0} could not be loaded.", dllName), ex);
                    continue;
                }
                foreach (Type type in types)
                {
                    if (!type.IsClass || type.IsAbstract || !typeof(IPlugIn).IsAssignableFrom(type))
                        continue;
                    if (m_PlugIns.Exists(p => p.PlugInInstance.GetType() == type))
                        continue;
                    try
                    {
                        PlugIn plugIn = new PlugIn { PlugInInstance = (IPlugIn)Activator.CreateInstance(type), AssemblyName = dllName };
                        Register(plugIn);
                        m_PlugIns.Add(plugIn);
                        loaded.Add(plugIn);
                    }
                    catch (Exception ex)
                    {
                        MessagesAccessor.Messages.AddMessage(null, MessageTypes.Error, "Plug-in not loaded", string.Format("The plug-in {0} ({1}) could not be started.", dllName, type.FullName), ex);
                    }
                }
            }

            foreach (PlugIn plugIn in loaded)
            {
                IPlugInNodeRelations relations = plugIn.PlugInInstance as IPlugInNodeRelations;
                if (relations == null) continue;
                foreach (INodeRelation relation in relations.GetPlugInNodeRelations())
                    NodeTypesAccessor.SetChildRelation(relation);
            }
        }

        private static void Register(PlugIn plugIn)
        {
            object instance = plugIn.PlugInInstance;

            if (instance is IPlugInNodeTypes)
                foreach (INodeType nodeType in ((IPlugInNodeTypes)instance).GetPlugInNodeTypes())
                    NodeTypesAccessor.SetNodeType(nodeType);

            if (instance is IPlugInNodeRoleGroups)
                foreach (INodeRoleGroup group in ((IPlugInNodeRoleGroups)instance).GetPlugInNodeRoleGroups())
                    NodeRolesAccessor.SetRoleCategoryGroup(group);

            if (instance is IPlugInNodeRoles)
                foreach (INodeRole role in ((IPlugInNodeRoles)instance).GetPlugInNodeRoles())
                    NodeRolesAccessor.SetNodeRole(role);

            if (instance is IPlugInNodeRoleProperties)
            {
                foreach (INodeRoleProperties properties in ((IPlugInNodeRoleProperties)instance).GetPlugInNodeRoleProperties())
                {
                    // the page's control is created from the assembly that declared it
                    NodeRoleProperties nodeRoleProperties = properties as NodeRoleProperties;
                    if (nodeRoleProperties != null && string.IsNullOrEmpty(nodeRoleProperties.PropertyControlAssemblyName))
                        nodeRoleProperties.PropertyControlAssemblyName = instance.GetType().Assembly.Location;
                    NodeRolePropertiesAccessor.SetNodeTypeProperties(properties);
                }
            }

            if (instance is IPlugInSecurityTypes)
                foreach (ItemSecurityType securityType in ((IPlugInSecurityTypes)instance).GetPlugInSecurityTypes())
                    SecurityTypesAccessor.SecurityTypeSet(securityType);

            if (instance is IPlugInImages)
                ImagesAccessor.AddImages(((IPlugInImages)instance).GetPlugInImages());
        }

        private static List<T> GetPlugIns<T>() where T : class
        {
            List<T> result = new List<T>();
            foreach (PlugIn plugIn in m_PlugIns)
            {
                T t = plugIn.PlugInInstance as T;
                if (t != null) result.Add(t);
            }
            return result;
        }

        /// <summary>
        /// The client control of the first plug-in that serves the protocol; null if none does.
        /// </summary>
        public static IClientControl GetConnectionControl(ConnectionProtocols protocol)
        {
            foreach (IPlugInConnectionControl plugIn in GetPlugIns<IPlugInConnectionControl>())
            {
                IClientControl control = plugIn.GetClientControl(protocol);
                if (control != null) return control;
            }
            return null;
        }

        /// <summary>
        /// The plug-ins' menu items for an item's context menu. Each item carries the tree or grid
        /// it was opened on, so that ContextMenuHelper finds the selected items from the sender.
        /// </summary>
        public static List<ButtonItem> GetExtensionMenuItemsForNode(IBaseItem item, Control sourceControl, IBaseItem linkItem)
        {
            List<ButtonItem> result = new List<ButtonItem>();
            foreach (IPlugInExtensionMenus plugIn in GetPlugIns<IPlugInExtensionMenus>())
            {
                List<ButtonItem> items = plugIn.GetPlugInNodeTypeExtensionMenus(item, linkItem);
                if (items == null) continue;
                foreach (ButtonItem buttonItem in items)
                {
                    buttonItem.Tag = sourceControl;
                    result.Add(buttonItem);
                }
            }
            return result;
        }

        /// <summary>
        /// Offers a double click to the plug-ins until one handles it.
        /// </summary>
        public static bool ExecuteDoubleClickOnNode(Guid itemId, Guid nodeTypeId)
        {
            foreach (IPlugInNodeDoubleClick plugIn in GetPlugIns<IPlugInNodeDoubleClick>())
            {
                if (plugIn.DoubleClick(itemId, nodeTypeId)) return true;
            }
            return false;
        }

        /// <summary>
        /// True when a plug-in knows the control as part of the client of that process.
        /// </summary>
        public static bool CheckClientControlForKnwonType(Control control, int processId)
        {
            foreach (IPlugInCheckClientControl plugIn in GetPlugIns<IPlugInCheckClientControl>())
            {
                if (plugIn.IsClientControlKnownType(control, processId)) return true;
            }
            return false;
        }

        /// <summary>
        /// Runs an unattended sync through the plug-in that supports the type and returns its exit
        /// code; -1 when no plug-in supports it.
        /// </summary>
        public static int SyncSilent(Guid id, string type)
        {
            foreach (IPlugInSyncSilent plugIn in GetPlugIns<IPlugInSyncSilent>())
            {
                if (plugIn.SupportSyncType(type)) return plugIn.SyncSilent(type, id);
            }
            return -1;
        }

        public static List<ComponentCheckData> ExecuteComponentChecks()
        {
            List<ComponentCheckData> result = new List<ComponentCheckData>();
            foreach (IPlugInComponentCheck plugIn in GetPlugIns<IPlugInComponentCheck>())
            {
                List<ComponentCheckData> checks = plugIn.ExecuteCheck();
                if (checks != null) result.AddRange(checks);
            }
            return result;
        }

        /// <summary>
        /// The port of a connection as the plug-in of its protocol reads it from the properties.
        /// </summary>
        public static string GetPort(ConnectionProtocols protocol, List<object> properties)
        {
            foreach (IPlugInConnectionPort plugIn in GetPlugIns<IPlugInConnectionPort>())
            {
                string port = plugIn.GetPort(protocol, properties);
                if (!string.IsNullOrEmpty(port)) return port;
            }
            return string.Empty;
        }

        /// <summary>
        /// The properties object holding the port, filled by the plug-in of the protocol.
        /// </summary>
        public static object SetPort(ConnectionProtocols protocol, int port, ref Type propType, ref Guid propertiesId)
        {
            foreach (IPlugInConnectionPort plugIn in GetPlugIns<IPlugInConnectionPort>())
            {
                object properties = plugIn.SetPort(protocol, port, ref propType, ref propertiesId);
                if (properties != null) return properties;
            }
            return null;
        }

        public static void CheckReferenceIds(IPropertiesItemData props, Dictionary<Guid, Guid> idsChanged)
        {
            foreach (IPlugInCheckReferenceIds plugIn in GetPlugIns<IPlugInCheckReferenceIds>())
                plugIn.CheckReferenceIds(props, idsChanged);
        }

        public static void Exit()
        {
            foreach (IPlugInExit plugIn in GetPlugIns<IPlugInExit>())
                plugIn.Exit();
        }
    }
}
