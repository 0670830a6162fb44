// Stand-in for the commercial docking library TD.SandDock, written from the project's calls: the containers that
// hold dock windows on the form (the document area, whose documents show as tabs, and the tool areas docked at the
// sides with a splitter, a caption bar and tabs) and the layout systems that the code reads.
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace TD.SandDock
{
    public abstract class LayoutSystemBase
    {
    }

    /// <summary>Splits a container between child layouts (the designer assigns one).</summary>
    public class SplitLayoutSystem : LayoutSystemBase
    {
        readonly SizeF workingSize;
        readonly Orientation splitMode;
        readonly LayoutSystemBase[] children;

        public SplitLayoutSystem(SizeF workingSize, Orientation splitMode, LayoutSystemBase[] children)
        {
            this.workingSize = workingSize;
            this.splitMode = splitMode;
            this.children = children ?? new LayoutSystemBase[0];
        }
    }

    /// <summary>One group of dock windows shown as tabs.</summary>
    public class ControlLayoutSystem : LayoutSystemBase
    {
        internal readonly DockTabs Tabs;

        internal ControlLayoutSystem(SandDockManager manager, DockContainer container, bool documents)
        {
            Tabs = new DockTabs(manager, container, documents);
        }

        /// <summary>The windows of the group in tab order.</summary>
        public DockControlCollection Controls
        {
            get
            {
                DockControlCollection list = new DockControlCollection();
                foreach (TabPage page in Tabs.TabPages)
                    list.Add((DockControl)page.Tag);
                return list;
            }
        }

        public DockControl SelectedControl
        {
            get { return Tabs.SelectedTab == null ? null : (DockControl)Tabs.SelectedTab.Tag; }
        }

        internal int Count { get { return Tabs.TabPages.Count; } }

        internal void Add(DockControl control)
        {
            TabPage page = new TabPage(control.TabText);
            page.Tag = control;
            control.Dock = DockStyle.Fill;
            page.Controls.Add(control);
            Tabs.Adding = true;
            try { Tabs.TabPages.Add(page); }
            finally { Tabs.Adding = false; }
        }

        internal void Remove(DockControl control)
        {
            TabPage page = PageOf(control);
            if (page == null)
                return;
            page.Controls.Remove(control);
            Tabs.TabPages.Remove(page);
            page.Dispose();
        }

        internal void Select(DockControl control)
        {
            TabPage page = PageOf(control);
            if (page != null && Tabs.SelectedTab != page)
                Tabs.SelectedTab = page;
        }

        internal void Refresh(DockControl control)
        {
            TabPage page = PageOf(control);
            if (page != null)
                page.Text = control.TabText;
            Tabs.Invalidate();
        }

        TabPage PageOf(DockControl control)
        {
            TabPage page = control.Parent as TabPage;
            return page != null && page.Parent == Tabs ? page : null;
        }

        public class DockControlCollection : ReadOnlyCollectionBase
        {
            public DockControl this[int index] { get { return (DockControl)InnerList[index]; } }

            internal void Add(DockControl control) { InnerList.Add(control); }
        }
    }

    /// <summary>Tab strip of a group; tabs are painted by the manager's renderer.</summary>
    internal sealed class DockTabs : TabControl
    {
        readonly SandDockManager manager;
        readonly DockContainer container;
        readonly bool documents;
        internal bool Adding;

        internal DockTabs(SandDockManager manager, DockContainer container, bool documents)
        {
            this.manager = manager;
            this.container = container;
            this.documents = documents;
            Dock = DockStyle.Fill;
            DrawMode = TabDrawMode.OwnerDrawFixed;
            Alignment = documents ? TabAlignment.Top : TabAlignment.Bottom;
            // Room for the tab image and the renderer's margins beside the measured text.
            Padding = new Point(documents ? 24 : 14, 4);
        }

        DockControl At(Point point)
        {
            for (int i = 0; i < TabPages.Count; i++)
                if (GetTabRect(i).Contains(point))
                    return (DockControl)TabPages[i].Tag;
            return null;
        }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            if (e.Index < 0 || e.Index >= TabPages.Count)
                return;
            DockControl control = (DockControl)TabPages[e.Index].Tag;
            manager.Renderer.PaintTab(e.Graphics, documents, GetTabRect(e.Index), control.TabImage, control.TabText, Font,
                control.BackColor, control.ForeColor, e.Index == SelectedIndex);
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            container.UpdateState();
            if (!Adding && SelectedTab != null)
                manager.SetActive((DockControl)SelectedTab.Tag, false);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            DockControl control = At(e.Location);
            if (e.Button == MouseButtons.Middle && control != null)
                control.UserClose();
            else if (e.Button == MouseButtons.Right)
            {
                if (control == null)
                {
                    manager.RaiseContextMenu(null, ContextMenuContext.DockSite, container.PointToClient(PointToScreen(e.Location)));
                    return;
                }
                control.Activate();
                manager.RaiseContextMenu(control, ContextMenuContext.Tab, control.PointToClient(PointToScreen(e.Location)));
            }
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            DockControl control = At(e.Location);
            if (control != null && e.Button == MouseButtons.Left)
                control.UserFloat();
        }

        protected override void WndProc(ref Message m)
        {
            // WM_CONTEXTMENU: the strip raises ShowControlContextMenu itself; the message is not passed on to the container.
            if (m.Msg == 0x7B)
                return;
            base.WndProc(ref m);
        }
    }

    /// <summary>A docking area on the form: the document area or a tool area at one side.</summary>
    public class DockContainer : ContainerControl
    {
        int contentSize = 250, expandedSize;
        bool collapsed;
        internal readonly ControlLayoutSystem Group;
        internal readonly ContainerDockLocation Side;
        internal Splitter Splitter;
        readonly ToolStrip caption;
        readonly ToolStripLabel title;
        readonly Label closeButton;

        public DockContainer()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true);
        }

        internal DockContainer(SandDockManager manager, ContainerDockLocation side) : this()
        {
            Manager = manager;
            Side = side;
            Group = new ControlLayoutSystem(manager, this, side == ContainerDockLocation.Center);
            Controls.Add(Group.Tabs);
            if (side == ContainerDockLocation.Center)
            {
                // The close button of the document strip (shown when the manager's IntegralClose is set).
                closeButton = new Label { Text = "x", BorderStyle = BorderStyle.FixedSingle, TextAlign = ContentAlignment.MiddleCenter, Size = new Size(20, 20) };
                closeButton.Click += delegate { if (Group.SelectedControl != null) Group.SelectedControl.UserClose(); };
                Controls.Add(closeButton);
                closeButton.BringToFront();
            }
            else
            {
                Dock = side == ContainerDockLocation.Left ? DockStyle.Left : side == ContainerDockLocation.Right ? DockStyle.Right
                    : side == ContainerDockLocation.Top ? DockStyle.Top : DockStyle.Bottom;
                contentSize = Dock == DockStyle.Left || Dock == DockStyle.Right ? 250 : 200;
                ContentSize = contentSize;
                caption = new ToolStrip { Dock = DockStyle.Top, GripStyle = ToolStripGripStyle.Hidden, CanOverflow = false };
                title = new ToolStripLabel();
                caption.Items.Add(new ToolStripButton("-", null, delegate { Collapsed = !Collapsed; }) { ToolTipText = "Collapse" });
                caption.Items.Add(title);
                caption.Items.Add(new ToolStripButton("x", null, delegate { if (Group.SelectedControl != null) Group.SelectedControl.UserClose(); })
                    { Alignment = ToolStripItemAlignment.Right, ToolTipText = "Close" });
                caption.Items.Add(new ToolStripButton("[ ]", null, delegate { if (Group.SelectedControl != null) Group.SelectedControl.UserFloat(); })
                    { Alignment = ToolStripItemAlignment.Right, ToolTipText = "Float" });
                caption.DoubleClick += delegate { if (Group.SelectedControl != null) Group.SelectedControl.UserFloat(); };
                Controls.Add(caption);
                Splitter = new Splitter { Dock = Dock };
                Visible = Splitter.Visible = false;
            }
        }

        /// <summary>Width (left/right) or height (top/bottom) of the container.</summary>
        public int ContentSize
        {
            get
            {
                if (collapsed) return expandedSize;
                return Dock == DockStyle.Left || Dock == DockStyle.Right ? Width : Dock == DockStyle.Top || Dock == DockStyle.Bottom ? Height : contentSize;
            }
            set
            {
                contentSize = value;
                if (collapsed) expandedSize = value;
                else if (Dock == DockStyle.Left || Dock == DockStyle.Right) Width = value;
                else if (Dock == DockStyle.Top || Dock == DockStyle.Bottom) Height = value;
            }
        }

        public SplitLayoutSystem LayoutSystem { get; set; }

        public SandDockManager Manager { get; set; }

        /// <summary>A side area folded down to its caption bar.</summary>
        internal bool Collapsed
        {
            get { return collapsed; }
            set
            {
                if (caption == null || collapsed == value)
                    return;
                if (value)
                {
                    expandedSize = ContentSize;
                    collapsed = true;
                    if (Dock == DockStyle.Left || Dock == DockStyle.Right) Width = caption.Height; else Height = caption.Height;
                }
                else
                {
                    collapsed = false;
                    ContentSize = expandedSize;
                }
                Group.Tabs.Visible = !collapsed;
                UpdateState();
            }
        }

        internal void Add(DockControl control)
        {
            Group.Add(control);
            UpdateState();
        }

        internal void Remove(DockControl control)
        {
            Group.Remove(control);
            UpdateState();
        }

        internal void UpdateState()
        {
            bool any = Group.Count > 0;
            if (caption == null)
            {
                Group.Tabs.Visible = any;
                closeButton.Visible = any && Manager.IntegralClose;
                return;
            }
            Visible = any;
            Splitter.Visible = any && !collapsed;
            title.Text = Group.SelectedControl == null ? string.Empty : Group.SelectedControl.TabText;
        }

        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            if (closeButton != null)
                closeButton.Location = new Point(ClientSize.Width - closeButton.Width - 2, 2);
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            if (Manager == null)
                base.OnPaintBackground(e);
            else
                Manager.Renderer.PaintBackground(e.Graphics, this, ClientRectangle);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (e.Button == MouseButtons.Right && Manager != null)
                Manager.RaiseContextMenu(null, ContextMenuContext.DockSite, e.Location);
        }
    }

    /// <summary>The area in the middle of the form whose windows show as document tabs.</summary>
    public class DocumentContainer : DockContainer
    {
        internal DocumentContainer(SandDockManager manager) : base(manager, ContainerDockLocation.Center)
        {
            Dock = DockStyle.Fill;
            UpdateState();
        }
    }
}
