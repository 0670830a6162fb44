using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;
using CloudAdminAPI.DataObjects;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Interfaces;
using CommonHelper.Helper;

namespace CloudAdminCommon.Access
{
    /// <summary>
    /// Holds the program's one external application manager.
    /// </summary>
    public static class ExtAppManagerAccessor
    {
        private static ExtAppManager m_ExtAppManager = new ExtAppManager();

        public static ExtAppManager ExtAppManager
        {
            get { return m_ExtAppManager; }
        }
    }

    /// <summary>
    /// Starts application items in documents of the connection panel and keeps those running.
    /// </summary>
    public class ExtAppManager
    {
        private IConnectionPanel m_Panel;
        private List<IExtAppDocument> m_Documents = new List<IExtAppDocument>();

        public void Initialize(IConnectionPanel panel)
        {
            m_Panel = panel;
        }

        /// <summary>
        /// Starts the application item, with the credentials credId when it is set; noArgs
        /// starts it without its arguments.
        /// </summary>
        public void Start(Guid appId, Guid credId, bool noArgs)
        {
            ExtAppParameter extAppParams = new ExtAppParameter();
            extAppParams.BaseItem = (BaseItem)DataAccessor.BaseItemGet(appId);
            if (extAppParams.BaseItem == null) return;
            extAppParams.ExtAppProperties = (ExtAppProperties)SerializerFunctions.GetObjectFromXmlString(typeof(ExtAppProperties),
                DataAccessor.PropertiesGet(appId, CloudAdminAPI.BaseIds.NodeTypeIds.Application, CloudAdminAPI.BaseIds.NodeRolePropertyIds.ExtAppProperties));

            IExtAppDocument document = m_Panel.AddNewExtAppDocument();
            document.AppStopped += delegate(Guid id, IExtAppDocument doc) { m_Documents.Remove(doc); };
            m_Documents.Add(document);
            m_Panel.StartExtApp(document, extAppParams, noArgs, credId);
        }

        /// <summary>
        /// Brings the running application of the item to the front.
        /// </summary>
        public void Select(Guid appId)
        {
            IExtAppDocument document = m_Documents.Find(d => d.ExternalAppParams != null && d.ExternalAppParams.BaseItem.ItemId == appId);
            if (document is Control)
                ((Control)document).Select();
        }

        /// <summary>
        /// Asks every running application to close its main window.
        /// </summary>
        public void CloseAll()
        {
            foreach (IExtAppDocument document in new List<IExtAppDocument>(m_Documents))
            {
                Process process = document.ExtAppProcess;
                if (process != null && !process.HasExited)
                    process.CloseMainWindow();
            }
        }
    }
}
