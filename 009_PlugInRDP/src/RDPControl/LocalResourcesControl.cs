/*
 * Presents RDP local-resource redirection as a check-box tree with four root nodes from the
 * designer: smart cards, ports, drives and devices. Smart cards and ports are single root check
 * boxes. The drives and devices roots each get one child per entry passed in, plus a trailing
 * "plug in later" node for dynamic redirection. InitNodes fills the tree from an RdpControl and
 * then enables AfterCheck handling. After that, checking a drives or devices root sets all its
 * children, and each change recomputes the root as checked only when every child is checked. The
 * Get methods read the current check states back for saving.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace PlugInRDP.RDPControl
{
    /// <summary>
    /// UserControl für die Ressourcen eines RDP connection.
    /// </summary>
    public partial class LocalResourcesControl : UserControl
    {
        /// <summary>
        /// These two nodes are created once and appended last under the drives and devices roots.
        /// They carry no Tag, so the GetDrivesFromTree and GetDevicesFromTree lists skip them.
        /// </summary>
        private TreeNode m_dynamicDrivesNode;
        private TreeNode m_dynamicDevicesNode;
        /// <summary>
        /// Setting TreeNode.Checked in code raises AfterCheck. While this flag is false, the
        /// handler ignores such events, which keeps the tree's own updates from starting the root
        /// and child sync again.
        /// </summary>
        private bool m_initDone = false;


        #region public methods

        public LocalResourcesControl()
        {
            InitializeComponent();
            m_dynamicDrivesNode = new TreeNode();
            m_dynamicDrivesNode.Text = "Drives that I plug in later";
            m_dynamicDevicesNode = new TreeNode();
            m_dynamicDevicesNode.Text = "Devices that I plug in later";
        }
        /// <summary>
        /// Setzt die Ressourcen Configurationen anhand der Ressourcen des RDP Controls.
        /// </summary>
        /// <param name="rdpControl"></param>
        public void InitNodes(RdpControl rdpControl)
        {
            // These run before m_initDone is set, so the check-state changes they cause do not
            // trigger any sync.
            SetSmartCards(rdpControl.RedirectSmartCards);
            SetPorts(rdpControl.RedirectPorts);
            m_dynamicDrivesNode.Checked = rdpControl.RedirectDrivesDynamically;
            m_dynamicDevicesNode.Checked = rdpControl.RedirectPnpDevicesDynamically;
            this.AddDrives(rdpControl.RdpDrives);
            this.AddDevices(rdpControl.RdpDevices);
            // The flag is turned on only after all nodes exist. FixRootNodesCheckedState(null)
            // then makes the drives and devices roots agree with their children without touching
            // the children.
            m_initDone = true;
            this.FixRootNodesCheckedState(null);
        }

        /// <summary>
        /// Setzt die Root Knoten richtig
        /// </summary>
        /// <param name="node"></param>
        private void FixRootNodesCheckedState(TreeNode node)
        {
            // A non-null node means the user checked a node. If it is the drives or devices root,
            // its new state is copied to all its children with event handling off. A change to a
            // child, or to the smart card or port roots, skips this block.
            if (node != null)
            {
                //Falls ein Root Knoten geändert wurde, setzt die Kind-Knoten ein/aus
                m_initDone = false;
                if (node == tvResources.Nodes["tnRootDrives"])
                {
                    foreach (TreeNode childNode in tvResources.Nodes["tnRootDrives"].Nodes)
                    {
                        childNode.Checked = node.Checked;
                    }
                }
                else if (node == tvResources.Nodes["tnRootDevices"])
                {
                    foreach (TreeNode childNode in tvResources.Nodes["tnRootDevices"].Nodes)
                    {
                        childNode.Checked = node.Checked;
                    }
                }
                m_initDone = true;
            }
            // The roots are always recomputed from their children. For example, with drives C and
            // D plus the dynamic node, unchecking D unchecks the drives root.
            ChangeRootNodeCheckedState(tvResources.Nodes["tnRootDrives"]);
            ChangeRootNodeCheckedState(tvResources.Nodes["tnRootDevices"]);
        }
        /// <summary>
        /// Ändert den Checked state der Root Knoten
        /// </summary>
        /// <param name="root"></param>
        private void ChangeRootNodeCheckedState(TreeNode root)
        {
            // This leaves m_initDone true afterwards, whatever its value was before the call.
            m_initDone = false;
            bool changed = true;
            // The root ends up checked only if no child is unchecked. A root with no children at
            // all is therefore checked.
            foreach (TreeNode childNode in root.Nodes)
            {
                if (!childNode.Checked)
                {
                    changed = false;
                    break;
                }
            }
            root.Checked = changed;
            m_initDone = true;
        }

        /// <summary>
        /// Fügt die Antriebe hinzu
        /// </summary>
        /// <param name="drives"></param>
        public void AddDrives(List<RdpDrive> drives)
        {
            TreeNode rootNode = tvResources.Nodes["tnRootDrives"];
            // A null or empty list adds no drive nodes, but the dynamic drives node is still
            // appended.
            if (drives != null && drives.Count > 0)
            {
                TreeNode mNode;
                foreach (RdpDrive drive in drives)
                {
                    mNode = new TreeNode();
                    mNode.Name = drive.Name;
                    mNode.Text = drive.Name;
                    mNode.Checked = drive.Redirect;
                    mNode.Tag = drive;
                    rootNode.Nodes.Add(mNode);
                }
            }
            // The dynamic node is always added after the drive nodes, so it is the last child.
            rootNode.Nodes.Add(m_dynamicDrivesNode);
        }

        /// <summary>
        /// Holt siehe Liste der Antriebe aus dem Tree heraus
        /// </summary>
        public List<RdpDrive> GetDrivesFromTree()
        {
            List<RdpDrive> drives = new List<RdpDrive>();
            TreeNode rootNode = tvResources.Nodes["tnRootDrives"];
            RdpDrive rd;
            foreach (TreeNode cNode in rootNode.Nodes)
            {
                // Only nodes whose Tag is exactly RdpDrive are collected, which excludes the
                // dynamic node. Each returned entry gets its Redirect value from the node's
                // current check state.
                if (cNode.Tag != null && cNode.Tag.GetType() == typeof(RdpDrive))
                {
                    rd = (RdpDrive)cNode.Tag;
                    rd.Redirect = cNode.Checked;
                    drives.Add(rd);
                }
            }
            return drives;
        }

        /// <summary>
        /// Fügt die Geräte hinzu
        /// </summary>
        /// <param name="devices"></param>
        public void AddDevices(List<RdpDevice> devices)
        {
            TreeNode rootNode = tvResources.Nodes["tnRootDevices"];
            if (devices != null && devices.Count > 0)
            {
                TreeNode mNode;
                foreach (RdpDevice device in devices)
                {
                    mNode = new TreeNode();
                    mNode.Name = device.Name;
                    mNode.Text = device.Name;
                    mNode.Checked = device.Redirect;
                    mNode.Tag = device;
                    rootNode.Nodes.Add(mNode);
                }
            }
            rootNode.Nodes.Add(m_dynamicDevicesNode);
        }

        /// <summary>
        /// Holt die Liste der Geräte aus dem Tree heraus
        /// </summary>
        public List<RdpDevice> GetDevicesFromTree()
        {
            List<RdpDevice> devices = new List<RdpDevice>();
            TreeNode rootNode = tvResources.Nodes["tnRootDevices"];
            RdpDevice rv;
            foreach (TreeNode cNode in rootNode.Nodes)
            {
                // Same selection as for drives: exact RdpDevice tags only, with Redirect taken
                // from the check box.
                if (cNode.Tag != null && cNode.Tag.GetType() == typeof(RdpDevice))
                {
                    rv = (RdpDevice)cNode.Tag;
                    rv.Redirect = cNode.Checked;
                    devices.Add(rv);
                }
            }
            return devices;
        }

        /// <summary>
        /// Setzt den Wert der Kontrollkaestchen
        /// </summary>
        /// <param name="value"></param>
        public void SetSmartCards(bool value)
        {
            TreeNode rootNode = tvResources.Nodes["tnRootSmartCards"];
            // The smart cards and ports roots have no children, so their own check box is the
            // whole setting.
            rootNode.Checked = value;
        }
        /// <summary>
        /// Liefert den Wert des Kontrollkaestchens
        /// </summary>
        public bool GetSmartCards()
        {
            TreeNode rootNode = tvResources.Nodes["tnRootSmartCards"];
            return rootNode.Checked;
        }

        /// <summary>
        /// Setzt den Wert der Kontrollkaestchen
        /// </summary>
        /// <param name="value"></param>
        public void SetPorts(bool value)
        {
            TreeNode rootNode = tvResources.Nodes["tnRootPorts"];
            rootNode.Checked = value;
        }
        /// <summary>
        /// Liefert den Wert des Kontrollkaestchens
        /// </summary>
        public bool GetPorts()
        {
            TreeNode rootNode = tvResources.Nodes["tnRootPorts"];
            return rootNode.Checked;
        }

        /// <summary>
        /// Liefert den Status der Kontrollkästchens für Dynamics Drives
        /// </summary>
        public bool GetDynamicDrives()
        {
            return m_dynamicDrivesNode.Checked;
        }
        /// <summary>
        /// Liefert den Status der Kontrollkästchens für Pnp Devices
        /// </summary>
        public bool GetDynamicDevices()
        {
            return m_dynamicDevicesNode.Checked;
        }

        #endregion

        #region private

        private void tvResources_AfterCheck(object sender, TreeViewEventArgs e)
        {
            // Events raised while the tree is being filled or synchronized arrive with m_initDone
            // false and are dropped here.
            if (m_initDone)
            {
                FixRootNodesCheckedState(e.Node);
            }
        }
        #endregion
    }
}
