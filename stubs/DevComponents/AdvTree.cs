// Stand-in for the DevComponents AdvTree control (and the DotNetBar ComboTree), written from the project's calls.
// The tree is a Windows Forms TreeView; each Node keeps its own TreeNode, and hidden nodes are taken out of the view.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevComponents.DotNetBar;

namespace DevComponents.AdvTree
{
    public class AdvTree : TreeView, ISupportInitialize
    {
        readonly ImageList images = new ImageList { ColorDepth = ColorDepth.Depth32Bit };
        readonly Dictionary<Image, string> imageKeys = new Dictionary<Image, string>();
        Node selected;
        Node[] dragNodes;
        bool syncing;

        public AdvTree()
        {
            Nodes = new NodeCollection(null, this);
            HideSelection = false;
            ShowNodeToolTips = true;
        }

        public new NodeCollection Nodes { get; }
        public NodeCollection SelectedNodes { get; } = new NodeCollection();
        public bool MultiSelect { get; set; }
        public bool AntiAlias { get; set; }
        public string LicenseKey { get; set; }
        public int SearchBufferExpireTimeout { get; set; }
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public ElementStyle NodeStyle { get; set; }
        public NodeConnector NodesConnector { get; set; }
        public ElementStyleCollection Styles { get; } = new ElementStyleCollection();

        internal TreeNodeCollection ViewNodes { get { return base.Nodes; } }

        public event AdvTreeNodeCancelEventHandler BeforeNodeSelect, BeforeNodeDragStart;
        public event AdvTreeNodeEventHandler AfterNodeSelect;
        public event EventHandler SelectionChanged;
        public event CellEditEventHandler BeforeCellEdit, CellEditEnding;
        public event TreeDragFeedbackEventHander NodeDragFeedback;
        public event TreeDragDropEventHandler BeforeNodeDrop, AfterNodeDrop;

        public new Node SelectedNode
        {
            get { return selected; }
            set
            {
                var e = new AdvTreeNodeCancelEventArgs(value, eTreeAction.Code);
                BeforeNodeSelect?.Invoke(this, e);
                if (!e.Cancel) SelectNode(value, eTreeAction.Code, false);
            }
        }

        public new Node GetNodeAt(Point p) { return base.GetNodeAt(p)?.Tag as Node; }

        public void BeginInit() { }
        public void EndInit() { }

        // Makes node the selected one (added to the selection with Ctrl in a multi-select tree) and raises the events.
        void SelectNode(Node node, eTreeAction action, bool add)
        {
            syncing = true;
            try { base.SelectedNode = node != null && node.TreeNode.TreeView == this ? node.TreeNode : null; }
            finally { syncing = false; }
            foreach (Node n in SelectedNodes) Highlight(n, false);
            if (!add) SelectedNodes.Clear();
            if (add && SelectedNodes.Contains(node) && SelectedNodes.Count > 1) SelectedNodes.Remove(node);
            else if (node != null && !SelectedNodes.Contains(node)) SelectedNodes.Add(node);
            selected = SelectedNodes.Count > 0 ? (SelectedNodes.Contains(node) ? node : SelectedNodes[0]) : null;
            foreach (Node n in SelectedNodes) if (n != selected) Highlight(n, true);
            AfterNodeSelect?.Invoke(this, new AdvTreeNodeEventArgs(selected, action));
            SelectionChanged?.Invoke(this, EventArgs.Empty);
        }

        static void Highlight(Node n, bool on)
        {
            n.TreeNode.BackColor = on ? SystemColors.Highlight : Color.Empty;
            n.TreeNode.ForeColor = on ? SystemColors.HighlightText : Color.Empty;
        }

        static eTreeAction ActionOf(TreeViewAction a)
        {
            return a == TreeViewAction.ByMouse ? eTreeAction.Mouse : a == TreeViewAction.ByKeyboard ? eTreeAction.Keyboard : eTreeAction.Code;
        }

        // Selection changes that the view makes by itself (Unknown action, e.g. on removal) are not reported.
        protected override void OnBeforeSelect(TreeViewCancelEventArgs e)
        {
            if (!syncing && e.Action != TreeViewAction.Unknown)
            {
                var a = new AdvTreeNodeCancelEventArgs(e.Node?.Tag as Node, ActionOf(e.Action));
                BeforeNodeSelect?.Invoke(this, a);
                e.Cancel = a.Cancel;
            }
            base.OnBeforeSelect(e);
        }

        protected override void OnAfterSelect(TreeViewEventArgs e)
        {
            if (!syncing && e.Action != TreeViewAction.Unknown)
                SelectNode(e.Node?.Tag as Node, ActionOf(e.Action), MultiSelect && e.Action == TreeViewAction.ByMouse && ModifierKeys == Keys.Control);
            base.OnAfterSelect(e);
        }

        // A right click selects the node under the mouse before a context menu opens.
        protected override void OnMouseDown(MouseEventArgs e)
        {
            Node n = GetNodeAt(e.Location);
            if (e.Button == MouseButtons.Right && n != null && !SelectedNodes.Contains(n)) SelectNode(n, eTreeAction.Mouse, false);
            base.OnMouseDown(e);
        }

        internal void Attach(Node node)
        {
            if (node.Image == null) node.TreeNode.ImageKey = node.TreeNode.SelectedImageKey = "";
            else
            {
                if (ImageList == null)
                {
                    images.ImageSize = new Size(Math.Min(256, node.Image.Width), Math.Min(256, node.Image.Height));
                    images.Images.Add("", new Bitmap(1, 1));
                    ImageList = images;
                }
                string key;
                if (!imageKeys.TryGetValue(node.Image, out key))
                {
                    imageKeys[node.Image] = key = "i" + imageKeys.Count;
                    images.Images.Add(key, node.Image);
                }
                node.TreeNode.ImageKey = node.TreeNode.SelectedImageKey = key;
            }
            if (node.Expanded) node.TreeNode.Expand(); else if (node.TreeNode.IsExpanded) node.TreeNode.Collapse();
            foreach (Node child in node.Nodes) if (child.TreeNode.TreeView == this) Attach(child);
        }

        protected override void OnAfterExpand(TreeViewEventArgs e) { ((Node)e.Node.Tag).ExpandedFlag = true; base.OnAfterExpand(e); }
        protected override void OnAfterCollapse(TreeViewEventArgs e) { ((Node)e.Node.Tag).ExpandedFlag = false; base.OnAfterCollapse(e); }

        /// <summary>Drops nodes that have left the view from the selection.</summary>
        internal void Prune()
        {
            if (syncing) return;
            foreach (Node n in new ArrayList(SelectedNodes))
                if (n.TreeNode.TreeView != this) { Highlight(n, false); SelectedNodes.Remove(n); }
            if (selected != null && !SelectedNodes.Contains(selected)) selected = SelectedNodes.Count > 0 ? SelectedNodes[0] : null;
        }

        internal void BeginEdit(Node node)
        {
            LabelEdit = true;
            node.TreeNode.BeginEdit();
        }

        protected override void OnBeforeLabelEdit(NodeLabelEditEventArgs e)
        {
            BeforeCellEdit?.Invoke(this, new CellEditEventArgs(e.Node.Text));
            base.OnBeforeLabelEdit(e);
        }

        protected override void OnAfterLabelEdit(NodeLabelEditEventArgs e)
        {
            CellEditEnding?.Invoke(this, new CellEditEventArgs(e.Label ?? e.Node.Text));
            base.OnAfterLabelEdit(e);
            BeginInvoke((MethodInvoker)delegate { LabelEdit = false; });
        }

        // Dragging moves the selected nodes (or copies them with Ctrl) under the node they are dropped on.
        protected override void OnItemDrag(ItemDragEventArgs e)
        {
            base.OnItemDrag(e);
            var node = ((TreeNode)e.Item).Tag as Node;
            if (node == null || e.Button != MouseButtons.Left) return;
            if (!SelectedNodes.Contains(node)) SelectNode(node, eTreeAction.Mouse, false);
            var a = new AdvTreeNodeCancelEventArgs(node, eTreeAction.Mouse);
            BeforeNodeDragStart?.Invoke(this, a);
            if (a.Cancel) return;
            dragNodes = new Node[SelectedNodes.Count];
            SelectedNodes.CopyTo(dragNodes, 0);
            try { DoDragDrop(node, DragDropEffects.Move | DragDropEffects.Copy | DragDropEffects.Link); }
            finally { dragNodes = null; }
        }

        Node DropTarget(DragEventArgs e)
        {
            if (dragNodes == null || !e.Data.GetDataPresent(typeof(Node))) return null;
            Node target = GetNodeAt(PointToClient(new Point(e.X, e.Y)));
            for (Node n = target; n != null; n = n.Parent)
                if (Array.IndexOf(dragNodes, n) >= 0) return null;
            return target;
        }

        protected override void OnDragOver(DragEventArgs e)
        {
            base.OnDragOver(e);
            Node target = DropTarget(e);
            if (target == null) { if (dragNodes != null) e.Effect = DragDropEffects.None; return; }
            var f = new TreeDragFeedbackEventArgs((Node)e.Data.GetData(typeof(Node)), target,
                                                  (e.KeyState & 8) != 0 ? DragDropEffects.Copy : DragDropEffects.Move);
            NodeDragFeedback?.Invoke(this, f);
            e.Effect = f.AllowDrop ? f.Effect & e.AllowedEffect : DragDropEffects.None;
        }

        protected override void OnDragDrop(DragEventArgs e)
        {
            Node target = DropTarget(e);
            if (target != null && e.Effect != DragDropEffects.None)
            {
                var a = new TreeDragDropEventArgs(dragNodes, target, e.Effect == DragDropEffects.Copy);
                BeforeNodeDrop?.Invoke(this, a);
                Node keep = selected;
                syncing = true;
                try
                {
                    foreach (Node n in a.Nodes)
                    {
                        if (a.IsCopy) target.Nodes.Add(n.DeepCopy());
                        else { n.Remove(); target.Nodes.Add(n); }
                    }
                    target.Expanded = true;
                    if (keep != null && keep.TreeNode.TreeView == this) base.SelectedNode = keep.TreeNode;
                }
                finally { syncing = false; }
                Prune();
                AfterNodeDrop?.Invoke(this, a);
            }
            base.OnDragDrop(e);
        }
    }

    public class ElementStyleCollection : CollectionBase
    {
        public int Add(ElementStyle style) { return List.Add(style); }
    }

    /// <summary>Line style between nodes; the stand-in draws the TreeView's own lines.</summary>
    public class NodeConnector : Component
    {
        public Color LineColor { get; set; }
    }

    /// <summary>A tree node with text, image, Tag and DataKey, children and a visibility of its own.</summary>
    public class Node
    {
        internal readonly TreeNode TreeNode = new TreeNode();
        internal NodeCollection Collection;
        Node parent;
        Image image;
        bool visible = true, expanded;

        public Node()
        {
            TreeNode.Tag = this;
            Nodes = new NodeCollection(this, null);
        }

        public NodeCollection Nodes { get; }
        public object Tag { get; set; }
        public object DataKey { get; set; }
        public string Name { get { return TreeNode.Name; } set { TreeNode.Name = value; } }
        public string Text { get { return TreeNode.Text; } set { TreeNode.Text = value; } }
        public Node Parent { get { return parent; } internal set { parent = value; } }
        public int Index { get { return Collection == null ? -1 : Collection.IndexOf(this); } }
        public bool IsEditing { get { return TreeNode.IsEditing; } }

        internal AdvTree TreeControl { get { return TreeNode.TreeView as AdvTree; } }

        public Image Image
        {
            get { return image; }
            set { image = value; TreeControl?.Attach(this); }
        }

        public bool Expanded
        {
            get { return expanded; }
            set { expanded = value; if (TreeNode.TreeView != null) { if (value) TreeNode.Expand(); else TreeNode.Collapse(); } }
        }

        internal bool ExpandedFlag { set { expanded = value; } }

        /// <summary>A hidden node stays in its collection but is taken out of the view.</summary>
        public bool Visible
        {
            get { return visible; }
            set
            {
                if (visible == value) return;
                visible = value;
                if (Collection == null) return;
                AdvTree tree = TreeControl;
                if (value) Collection.Show(this); else if (tree != null || TreeNode.Parent != null) TreeNode.Remove();
                tree?.Prune();
            }
        }

        public string FullPath
        {
            get
            {
                string separator = TreeControl?.PathSeparator ?? "\\";
                return parent == null ? Text : parent.FullPath + separator + Text;
            }
        }

        public void BeginEdit() { TreeControl?.BeginEdit(this); }
        public void EnsureVisible() { if (TreeNode.TreeView != null) TreeNode.EnsureVisible(); }
        public void Remove() { Collection?.Remove(this); }

        public Node DeepCopy()
        {
            var copy = new Node { Text = Text, Name = Name, Tag = Tag, DataKey = DataKey, Image = image, visible = visible, expanded = Expanded };
            copy.TreeNode.ToolTipText = TreeNode.ToolTipText;
            foreach (Node child in Nodes) copy.Nodes.Add(child.DeepCopy());
            return copy;
        }
    }

    /// <summary>Child nodes of a node or the root nodes of a tree, mirrored into the TreeView; a free collection only lists nodes.</summary>
    public class NodeCollection : CollectionBase
    {
        readonly Node owner;
        readonly AdvTree tree;

        public NodeCollection() { }
        internal NodeCollection(Node owner, AdvTree tree) { this.owner = owner; this.tree = tree; }

        bool Owned { get { return owner != null || tree != null; } }
        TreeNodeCollection View { get { return owner != null ? owner.TreeNode.Nodes : tree.ViewNodes; } }

        public Node this[int index] { get { return (Node)List[index]; } }
        public int Add(Node node) { return List.Add(node); }
        public void AddRange(Node[] nodes) { foreach (Node n in nodes) List.Add(n); }
        public void Insert(int index, Node node) { List.Insert(index, node); }
        public void Remove(Node node) { List.Remove(node); }
        public bool Contains(Node node) { return List.Contains(node); }
        public int IndexOf(Node node) { return List.IndexOf(node); }
        public void CopyTo(Node[] array, int index) { List.CopyTo(array, index); }

        // A node belongs to one tree position at a time.
        protected override void OnInsert(int index, object value)
        {
            var node = (Node)value;
            if (Owned && node.Collection != null && node.Collection != this) node.Collection.Remove(node);
        }

        protected override void OnInsertComplete(int index, object value)
        {
            if (!Owned) return;
            var node = (Node)value;
            node.Collection = this;
            node.Parent = owner;
            Show(node);
        }

        protected override void OnRemoveComplete(int index, object value)
        {
            if (!Owned) return;
            var node = (Node)value;
            AdvTree t = node.TreeControl;
            if (t != null || node.TreeNode.Parent != null) node.TreeNode.Remove();
            node.Collection = null;
            node.Parent = null;
            t?.Prune();
        }

        protected override void OnClear()
        {
            if (!Owned) return;
            foreach (Node node in List) { node.Collection = null; node.Parent = null; }
            AdvTree t = tree ?? owner.TreeControl;
            View.Clear();
            t?.Prune();
        }

        // Puts a visible node into the view after the visible nodes that precede it.
        internal void Show(Node node)
        {
            if (!node.Visible) return;
            int at = 0;
            foreach (Node n in List)
            {
                if (n == node) break;
                if (n.Visible) at++;
            }
            View.Insert(at, node.TreeNode);
            node.TreeControl?.Attach(node);
        }
    }

    public delegate void AdvTreeNodeCancelEventHandler(object sender, AdvTreeNodeCancelEventArgs e);
    public class AdvTreeNodeCancelEventArgs : CancelEventArgs
    {
        public AdvTreeNodeCancelEventArgs(Node node, eTreeAction action) { Node = node; Action = action; }
        public Node Node { get; }
        public eTreeAction Action { get; }
    }

    public delegate void AdvTreeNodeEventHandler(object sender, AdvTreeNodeEventArgs e);
    public class AdvTreeNodeEventArgs : EventArgs
    {
        public AdvTreeNodeEventArgs(Node node, eTreeAction action) { Node = node; Action = action; }
        public Node Node { get; }
        public eTreeAction Action { get; }
    }

    public delegate void CellEditEventHandler(object sender, CellEditEventArgs e);
    public class CellEditEventArgs : EventArgs
    {
        public CellEditEventArgs(string newText) { NewText = newText; }
        public string NewText { get; }
    }

    public delegate void TreeDragFeedbackEventHander(object sender, TreeDragFeedbackEventArgs e);
    public class TreeDragFeedbackEventArgs : EventArgs
    {
        public TreeDragFeedbackEventArgs(Node dragNode, Node parentNode, DragDropEffects effect)
        {
            DragNode = dragNode; ParentNode = parentNode; Effect = effect; AllowDrop = true;
        }

        public Node DragNode { get; }
        public Node ParentNode { get; }
        public bool AllowDrop { get; set; }
        public DragDropEffects Effect { get; set; }
    }

    public delegate void TreeDragDropEventHandler(object sender, TreeDragDropEventArgs e);
    public class TreeDragDropEventArgs : EventArgs
    {
        public TreeDragDropEventArgs(Node[] nodes, Node newParentNode, bool isCopy) { Nodes = nodes; NewParentNode = newParentNode; IsCopy = isCopy; }
        public Node[] Nodes { get; }
        public Node NewParentNode { get; }
        public bool IsCopy { get; set; }
    }

    public enum eTreeAction { Code, Mouse, Keyboard }
}

namespace DevComponents.DotNetBar.Controls
{
    using DevComponents.AdvTree;

    /// <summary>Combo box whose drop-down is a tree; picking a node closes it and shows the node's text.</summary>
    public class ComboTree : Control
    {
        readonly AdvTree tree = new AdvTree { BorderStyle = BorderStyle.None };
        readonly ToolStripControlHost host;
        readonly ToolStripDropDown dropDown = new ToolStripDropDown { Padding = Padding.Empty };

        public ComboTree()
        {
            SetStyle(ControlStyles.ResizeRedraw, true);
            host = new ToolStripControlHost(tree) { AutoSize = false, Margin = Padding.Empty };
            dropDown.Items.Add(host);
            tree.AfterNodeSelect += delegate (object s, AdvTreeNodeEventArgs e)
            {
                if (e.Action == eTreeAction.Mouse) dropDown.Close();
                Invalidate();
            };
        }

        public NodeCollection Nodes { get { return tree.Nodes; } }
        public Node SelectedNode { get { return tree.SelectedNode; } set { tree.SelectedNode = value; } }
        public ButtonItem ButtonDropDown { get; } = new ButtonItem();
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public string LicenseKey { get; set; }
        public eDotNetBarStyle Style { get; set; }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (!Enabled || !ButtonDropDown.Visible) return;
            host.Size = new Size(Math.Max(Width, 150), 200);
            dropDown.Show(this, 0, Height);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Rectangle r = ClientRectangle;
            e.Graphics.Clear(Enabled ? SystemColors.Window : SystemColors.Control);
            ControlPaint.DrawBorder(e.Graphics, r, SystemColors.ControlDark, ButtonBorderStyle.Solid);
            int button = ButtonDropDown.Visible ? Height : 0;
            TextRenderer.DrawText(e.Graphics, SelectedNode?.Text, Font, new Rectangle(3, 0, r.Width - button - 3, r.Height),
                                  Enabled ? ForeColor : SystemColors.GrayText, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
            if (button > 0)
                ControlPaint.DrawComboButton(e.Graphics, r.Width - button, 1, button - 1, r.Height - 2, Enabled ? ButtonState.Normal : ButtonState.Inactive);
        }
    }
}
