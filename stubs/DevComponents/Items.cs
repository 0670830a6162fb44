// Stand-in for the DevComponents DotNetBar item system (bars, menus, buttons, commands, shortcuts, tooltips),
// written from the project's calls. Items are shown through Windows Forms ToolStrip items.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Xml.Linq;

namespace DevComponents.DotNetBar
{
    public class BaseItem : Component
    {
        string text, tooltip;
        bool enabled = true, visible = true, beginGroup;
        internal readonly ToolStripItem View;
        internal SubItemsCollection Owner;

        public BaseItem()
        {
            View = CreateView();
            SubItems = new SubItemsCollection(this);
        }

        internal virtual ToolStripItem CreateView() { return null; }

        public string Name { get; set; }
        public object Tag { get; set; }
        /// <summary>The item whose sub items hold this one, or null.</summary>
        public BaseItem Parent { get { return Owner?.OwnerItem; } }
        public SubItemsCollection SubItems { get; }
        public event EventHandler Click;

        public virtual string Text { get { return text; } set { text = value; if (View != null) View.Text = value; } }
        public bool Enabled { get { return enabled; } set { enabled = value; if (View != null) View.Enabled = value; } }
        public bool Visible { get { return visible; } set { if (visible == value) return; visible = value; Owner?.Rebuild(); } }
        public bool BeginGroup { get { return beginGroup; } set { if (beginGroup == value) return; beginGroup = value; Owner?.Rebuild(); } }
        public string Tooltip { get { return tooltip; } set { tooltip = value; if (View != null) View.ToolTipText = value; } }

        internal virtual void OnClick() { Click?.Invoke(this, EventArgs.Empty); }

        internal void CopyTo(BaseItem copy)
        {
            copy.Name = Name; copy.Text = Text; copy.Tag = Tag; copy.Tooltip = Tooltip;
            copy.Enabled = enabled; copy.Visible = visible; copy.BeginGroup = beginGroup;
            copy.Click = Click;
        }

        /// <summary>The control that finally holds this item (a bar or a button), or null.</summary>
        internal Control HostControl
        {
            get { return Owner == null ? null : Owner.Host ?? Owner.OwnerItem?.HostControl; }
        }
    }

    public delegate void PopupOpenEventHandler(object sender, PopupOpenEventArgs e);
    public class PopupOpenEventArgs : CancelEventArgs { }

    /// <summary>Menu entry, toolbar button or popup root, shown as a ToolStripMenuItem.</summary>
    public class ButtonItem : BaseItem
    {
        Command command;
        Image image;
        eButtonStyle buttonStyle;

        public ButtonItem() { }
        public ButtonItem(string name, string text) { Name = name; Text = text; }

        internal ToolStripMenuItem Menu { get { return (ToolStripMenuItem)View; } }

        internal override ToolStripItem CreateView()
        {
            var m = new ToolStripMenuItem();
            m.Click += delegate { OnClick(); };
            m.DropDown.Opening += delegate (object s, CancelEventArgs e)
            {
                var a = new PopupOpenEventArgs();
                PopupOpen?.Invoke(this, a);
                e.Cancel = a.Cancel;
                SubItems.Rebuild();
            };
            m.DropDown.Closed += delegate { m.DropDown.OwnerItem = m; PopupFinalized?.Invoke(this, EventArgs.Empty); };
            return m;
        }

        public event PopupOpenEventHandler PopupOpen;
        public event EventHandler PopupFinalized;

        public ShortcutsCollection Shortcuts { get { return shortcuts ?? (shortcuts = new ShortcutsCollection(this)); } }
        ShortcutsCollection shortcuts;

        public Image Image { get { return image; } set { image = value; Menu.Image = value; UpdateStyle(); } }
        public Icon Icon { set { Image = value?.ToBitmap(); } }
        public bool Checked { get { return Menu.Checked; } set { Menu.Checked = value; } }
        public bool AutoExpandOnClick { get; set; }
        public bool EnableMarkup { get; set; }
        public eButtonStyle ButtonStyle { get { return buttonStyle; } set { buttonStyle = value; UpdateStyle(); } }

        /// <summary>Action whose Enabled, Visible, Text and Image the item follows and which runs on click.</summary>
        public Command Command
        {
            get { return command; }
            set
            {
                command?.Items.Remove(this);
                command = value;
                if (value == null) return;
                value.Items.Add(this);
                FromCommand(value, Command.All);
            }
        }

        internal void FromCommand(Command c, int what)
        {
            if ((what & Command.EnabledChanged) != 0) Enabled = c.Enabled;
            if ((what & Command.VisibleChanged) != 0 && (what != Command.All || !c.Visible)) Visible = c.Visible;
            if ((what & Command.TextChanged) != 0 && c.Text != null) Text = c.Text;
            if ((what & Command.ImageChanged) != 0 && c.Image != null) Image = c.Image;
        }

        internal override void OnClick()
        {
            base.OnClick();
            if (AutoExpandOnClick && SubItems.Count > 0) Menu.ShowDropDown();
            command?.Execute(this);
        }

        /// <summary>Toolbar buttons show only their image unless the style asks for image and text.</summary>
        internal void UpdateStyle()
        {
            Bar bar = Owner?.Host as Bar;
            bool imageOnly = bar != null && !bar.MenuBar && image != null && buttonStyle == eButtonStyle.Default;
            Menu.DisplayStyle = imageOnly ? ToolStripItemDisplayStyle.Image : ToolStripItemDisplayStyle.ImageAndText;
        }

        /// <summary>Shows the sub-items as a popup menu at a screen point, tied to no bar item while it is open
        /// (Mono's drop-down paints a join to its owner item, which fails when that item sits on no bar).</summary>
        public void Popup(Point screenPosition) { Menu.DropDown.OwnerItem = null; Menu.DropDown.Show(screenPosition); }

        public object Clone()
        {
            var copy = new ButtonItem();
            CopyTo(copy);
            copy.Image = image; copy.ButtonStyle = buttonStyle; copy.Checked = Checked;
            copy.AutoExpandOnClick = AutoExpandOnClick; copy.EnableMarkup = EnableMarkup;
            copy.PopupOpen = PopupOpen; copy.PopupFinalized = PopupFinalized;
            copy.Command = command;
            if (shortcuts != null) foreach (eShortcut s in shortcuts) copy.Shortcuts.Add(s);
            foreach (BaseItem item in SubItems) copy.SubItems.Add(item is ButtonItem b ? (BaseItem)b.Clone() : item);
            return copy;
        }
    }

    public class LabelItem : BaseItem
    {
        internal override ToolStripItem CreateView() { return new ToolStripLabel(); }
    }

    public class TextBoxItem : BaseItem
    {
        internal override ToolStripItem CreateView() { return new ToolStripTextBox(); }
        public override string Text { get { return View.Text; } set { View.Text = value; } }
        public int TextBoxWidth { get { return View.Width; } set { View.Width = value; } }
        public Color WatermarkColor { get; set; }
    }

    /// <summary>The bar's customize entry; the stand-in offers no customizing and shows nothing for it.</summary>
    public class CustomizeItem : BaseItem { }

    /// <summary>Items of a bar, button or item; every change is mirrored into the ToolStrip items that show them.</summary>
    public class SubItemsCollection : CollectionBase
    {
        internal readonly BaseItem OwnerItem;
        internal Control Host;
        internal ToolStripItemCollection Target;

        public SubItemsCollection(BaseItem owner)
        {
            OwnerItem = owner;
            if (owner is ButtonItem b) Target = b.Menu.DropDownItems;
        }

        public BaseItem this[int index] { get { return (BaseItem)List[index]; } }
        public int Add(BaseItem item) { return List.Add(item); }
        public void AddRange(BaseItem[] items) { foreach (BaseItem item in items) List.Add(item); }
        public void Insert(int index, BaseItem item) { List.Insert(index, item); }
        public void Remove(BaseItem item) { List.Remove(item); }
        public bool Contains(BaseItem item) { return List.Contains(item); }
        public int IndexOf(BaseItem item) { return List.IndexOf(item); }

        public void Remove(string name)
        {
            foreach (BaseItem item in List)
                if (item.Name == name) { List.Remove(item); return; }
        }

        // An item belongs to one collection at a time.
        protected override void OnInsert(int index, object value)
        {
            var item = (BaseItem)value;
            if (item.Owner != null && item.Owner != this) item.Owner.Remove(item);
        }

        protected override void OnInsertComplete(int index, object value) { ((BaseItem)value).Owner = this; Rebuild(); }
        protected override void OnRemoveComplete(int index, object value) { ((BaseItem)value).Owner = null; Rebuild(); }
        protected override void OnClear() { foreach (BaseItem item in List) item.Owner = null; }
        protected override void OnClearComplete() { Rebuild(); }

        internal void Rebuild()
        {
            if (Target == null) return;
            Target.Clear();
            foreach (BaseItem item in List)
            {
                if (!item.Visible || item.View == null) continue;
                if (item.BeginGroup && Target.Count > 0) Target.Add(new ToolStripSeparator());
                Target.Add(item.View);
                (item as ButtonItem)?.UpdateStyle();
            }
        }
    }

    /// <summary>Keyboard shortcuts of an item or button; they run it while its form is the active one.</summary>
    public class ShortcutsCollection : CollectionBase
    {
        readonly object owner;

        internal ShortcutsCollection(object owner) { this.owner = owner; }

        public int Add(eShortcut shortcut)
        {
            ShortcutFilter.Register(owner);
            int i = List.Add(shortcut);
            ShowFirst();
            return i;
        }

        public bool Contains(eShortcut shortcut) { return List.Contains(shortcut); }
        protected override void OnClearComplete() { ShowFirst(); }

        void ShowFirst()
        {
            if (owner is ButtonItem b)
                b.Menu.ShortcutKeyDisplayString = Count == 0 ? null : new KeysConverter().ConvertToString((Keys)(eShortcut)List[0]);
        }
    }

    /// <summary>Runs the item or button whose shortcut matches a key pressed in the active form.</summary>
    sealed class ShortcutFilter : IMessageFilter
    {
        static readonly List<object> owners = new List<object>();

        internal static void Register(object owner)
        {
            if (owners.Count == 0) Application.AddMessageFilter(new ShortcutFilter());
            if (!owners.Contains(owner)) owners.Add(owner);
        }

        public bool PreFilterMessage(ref Message m)
        {
            const int WM_KEYDOWN = 0x100, WM_SYSKEYDOWN = 0x104;
            if (m.Msg != WM_KEYDOWN && m.Msg != WM_SYSKEYDOWN) return false;
            var shortcut = (eShortcut)(((Keys)(int)(long)m.WParam & Keys.KeyCode) | Control.ModifierKeys);
            Form active = Form.ActiveForm;
            foreach (object owner in owners.ToArray())
            {
                if (owner is ButtonItem item && item.Enabled && item.Visible && item.Shortcuts.Contains(shortcut))
                {
                    Control host = item.HostControl;
                    if (host == null || host.IsDisposed || host.FindForm() != active) continue;
                    item.OnClick();
                    return true;
                }
                if (owner is ButtonX button && button.Enabled && button.Visible && button.Shortcuts.Contains(shortcut)
                    && !button.IsDisposed && button.FindForm() == active)
                {
                    button.PerformClick();
                    return true;
                }
            }
            return false;
        }
    }

    /// <summary>An action shared by menu items and buttons: they follow its state and clicking them raises Executed.</summary>
    public class Command : Component
    {
        internal readonly List<object> Items = new List<object>();
        bool enabled = true, visible = true;
        string text;
        Image image;

        public Command() { }
        public Command(IContainer container) { container?.Add(this); }

        public event EventHandler Executed;
        public string Name { get; set; }
        public bool Enabled { get { return enabled; } set { enabled = value; Update(EnabledChanged); } }
        public bool Visible { get { return visible; } set { visible = value; Update(VisibleChanged); } }
        public string Text { get { return text; } set { text = value; Update(TextChanged); } }
        public Image Image { get { return image; } set { image = value; Update(ImageChanged); } }

        internal const int EnabledChanged = 1, VisibleChanged = 2, TextChanged = 4, ImageChanged = 8, All = 15;

        internal void Execute(object sender) { Executed?.Invoke(sender, EventArgs.Empty); }

        // Bound items take over the property that changed; on binding they take all that the command has set.
        void Update(int what)
        {
            foreach (object o in Items)
            {
                (o as ButtonItem)?.FromCommand(this, what);
                (o as ButtonX)?.FromCommand(this, what);
            }
        }
    }

    /// <summary>Menu bar or toolbar, a ToolStrip placed where the designer puts it.</summary>
    public class Bar : ToolStrip, ISupportInitialize
    {
        bool menuBar;

        public Bar()
        {
            Dock = DockStyle.None;
            GripStyle = ToolStripGripStyle.Hidden;
            Items = new SubItemsCollection(null) { Host = this, Target = IsPopupHolder ? null : base.Items };
        }

        internal virtual bool IsPopupHolder { get { return false; } }

        public new SubItemsCollection Items { get; }
        public bool MenuBar { get { return menuBar; } set { menuBar = value; Items.Rebuild(); } }
        public bool AntiAlias { get; set; }
        public bool Stretch { get; set; }
        public eDotNetBarStyle Style { get; set; }
        public bool CanAutoHide { get; set; }
        public int DockLine { get; set; }
        public int DockOffset { get; set; }
        public eDockSide DockSide { get; set; }
        public eGrabHandleStyle GrabHandleStyle { get; set; }
        public bool WrapItemsDock { get; set; }

        public void RecalcLayout() { PerformLayout(); Invalidate(); }
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>Invisible holder of popup menus, shown on right-click of the controls they are set on.</summary>
    public class ContextMenuBar : Bar
    {
        public ContextMenuBar() { Visible = false; }

        internal override bool IsPopupHolder { get { return true; } }

        public void SetContextMenuEx(Control control, BaseItem menu)
        {
            control.MouseUp += delegate (object s, MouseEventArgs e)
            {
                if (e.Button == MouseButtons.Right && menu is ButtonItem b && b.Enabled)
                    b.Popup(control.PointToScreen(e.Location));
            };
        }
    }

    public class DotNetBarManager : Component
    {
        public DotNetBarManager() { }
        public DotNetBarManager(IContainer container) { container?.Add(this); }

        public DockSite TopDockSite { get; set; }
        public DockSite BottomDockSite { get; set; }
        public DockSite LeftDockSite { get; set; }
        public DockSite RightDockSite { get; set; }
        public DockSite ToolbarTopDockSite { get; set; }
        public DockSite ToolbarBottomDockSite { get; set; }
        public DockSite ToolbarLeftDockSite { get; set; }
        public DockSite ToolbarRightDockSite { get; set; }
        /// <summary>Kept as given; the stand-in arranges bars only as the designer places them.</summary>
        public string Definition { get; set; }

        /// <summary>The bars of the dock sites as a short XML text of name, visibility and dock side; setting it applies them by name.</summary>
        public string LayoutDefinition
        {
            get
            {
                var bars = new XElement("Bars");
                foreach (Bar bar in Bars())
                    bars.Add(new XElement("Bar", new XAttribute("Name", bar.Name), new XAttribute("Visible", bar.Visible), new XAttribute("DockSide", bar.DockSide)));
                return bars.ToString(SaveOptions.DisableFormatting);
            }
            set
            {
                foreach (XElement saved in XElement.Parse(value).Elements("Bar"))
                    foreach (Bar bar in Bars())
                        if (bar.Name == (string)saved.Attribute("Name"))
                        {
                            bar.Visible = (bool)saved.Attribute("Visible");
                            bar.DockSide = (eDockSide)Enum.Parse(typeof(eDockSide), (string)saved.Attribute("DockSide"));
                        }
            }
        }

        IEnumerable<Bar> Bars()
        {
            foreach (DockSite site in new[] { TopDockSite, BottomDockSite, LeftDockSite, RightDockSite, ToolbarTopDockSite, ToolbarBottomDockSite, ToolbarLeftDockSite, ToolbarRightDockSite })
                if (site != null)
                    foreach (Control control in site.Controls)
                        if (control is Bar bar && !bar.IsPopupHolder)
                            yield return bar;
        }
        public string LicenseKey { get; set; }
        public Form ParentForm { get; set; }
        public eDotNetBarStyle Style { get; set; }
    }

    /// <summary>Area along a form edge that holds bars.</summary>
    public class DockSite : Panel
    {
        public DocumentDockContainer DocumentDockContainer { get; set; }
    }

    public class DocumentDockContainer { }

    /// <summary>Navigation area with a title panel on top.</summary>
    public class NavigationPane : Panel
    {
        public NavigationPane() { TitlePanel.Dock = DockStyle.Top; TitlePanel.Height = 24; }

        public PanelEx TitlePanel { get; } = new PanelEx();
        public bool ConfigureAddRemoveVisible { get; set; }
        public bool ConfigureNavOptionsVisible { get; set; }
        public int ItemPaddingTop { get; set; }
        public int ItemPaddingBottom { get; set; }
        public int NavigationBarHeight { get; set; }
        public eDotNetBarStyle Style { get; set; }
    }

    /// <summary>Tooltips for controls and tree nodes.</summary>
    public class SuperTooltip : Component
    {
        readonly ToolTip tip = new ToolTip();
        readonly Dictionary<object, SuperTooltipInfo> infos = new Dictionary<object, SuperTooltipInfo>();
        bool enabled = true;

        public bool Enabled
        {
            get { return enabled; }
            set { enabled = value; foreach (var pair in new List<KeyValuePair<object, SuperTooltipInfo>>(infos)) Apply(pair.Key, pair.Value); }
        }

        public bool CheckTooltipPosition { get; set; }
        public bool PositionBelowControl { get; set; }
        public bool ShowTooltipForFocusedControl { get; set; }
        public string LicenseKey { get; set; }

        public void SetSuperTooltip(object component, SuperTooltipInfo info)
        {
            if (component == null) return;
            if (info == null) infos.Remove(component); else infos[component] = info;
            Apply(component, info);
        }

        void Apply(object component, SuperTooltipInfo info)
        {
            string text = enabled && info != null ? info.ToString() : "";
            if (component is DevComponents.AdvTree.Node node) node.TreeNode.ToolTipText = text;
            else if (component is Control control) tip.SetToolTip(control, text);
        }
    }

    public class SuperTooltipInfo
    {
        public SuperTooltipInfo() { }

        public SuperTooltipInfo(string headerText, string footerText, string bodyText, Image bodyImage, Image footerImage, eTooltipColor color)
        {
            HeaderText = headerText; FooterText = footerText; BodyText = bodyText;
            BodyImage = bodyImage; FooterImage = footerImage; Color = color;
        }

        public string HeaderText { get; set; }
        public string BodyText { get; set; }
        public string FooterText { get; set; }
        public Image BodyImage { get; set; }
        public Image FooterImage { get; set; }
        public eTooltipColor Color { get; set; }

        public override string ToString()
        {
            return string.Join(Environment.NewLine, new[] { HeaderText, BodyText, FooterText }).Trim();
        }
    }

    /// <summary>Holds the colour style of the application's menus and toolbars.</summary>
    public class StyleManager : Component
    {
        public StyleManager() { }
        public StyleManager(IContainer container) { container?.Add(this); }

        public eStyle ManagerStyle { get { return Style; } set { ChangeStyle(value, Color.Empty); } }

        internal static eStyle Style;

        public static void ChangeStyle(eStyle style, Color baseColor)
        {
            Style = style;
            ToolStripManager.RenderMode = ToolStripManagerRenderMode.Professional;
        }
    }

    /// <summary>Push button that can carry a Command, shortcuts and a drop-down of sub-items.</summary>
    public class ButtonX : Button
    {
        readonly ContextMenuStrip dropDown = new ContextMenuStrip();
        Command command;

        public ButtonX()
        {
            SubItems = new SubItemsCollection(null) { Host = this, Target = dropDown.Items };
            Shortcuts = new ShortcutsCollection(this);
        }

        public SubItemsCollection SubItems { get; }
        public ShortcutsCollection Shortcuts { get; }
        public eButtonColor ColorTable { get; set; }
        public eDotNetBarStyle Style { get; set; }
        public string CustomColorName { get; set; }

        /// <summary>True opens the drop-down of sub-items below the button.</summary>
        public bool Expanded
        {
            get { return dropDown.Visible; }
            set { if (!value) dropDown.Close(); else if (SubItems.Count > 0) dropDown.Show(this, new Point(0, Height)); }
        }

        public Command Command
        {
            get { return command; }
            set
            {
                command?.Items.Remove(this);
                command = value;
                if (value == null) return;
                value.Items.Add(this);
                FromCommand(value, Command.All);
            }
        }

        internal void FromCommand(Command c, int what)
        {
            if ((what & Command.EnabledChanged) != 0) Enabled = c.Enabled;
            if ((what & Command.VisibleChanged) != 0 && (what != Command.All || !c.Visible)) Visible = c.Visible;
            if ((what & Command.TextChanged) != 0 && c.Text != null) Text = c.Text;
            if ((what & Command.ImageChanged) != 0 && c.Image != null) Image = c.Image;
        }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            command?.Execute(this);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (SubItems.Count == 0) return;
            int x = Width - 12, y = Height / 2 - 1;
            using (var b = new SolidBrush(Enabled ? ForeColor : SystemColors.GrayText))
                e.Graphics.FillPolygon(b, new[] { new Point(x, y), new Point(x + 6, y), new Point(x + 3, y + 3) });
        }
    }

    public enum eButtonStyle { Default, ImageAndText }
    public enum eDockSide { None, Top, Document }
    public enum eGrabHandleStyle { None, Office2003 }
    public enum eTooltipColor { Office2003 }

    /// <summary>Shortcut keys; each value equals the Windows Forms Keys combination.</summary>
    public enum eShortcut
    {
        None = 0,
        F2 = Keys.F2, F4 = Keys.F4, F5 = Keys.F5, F6 = Keys.F6, F11 = Keys.F11, Del = Keys.Delete,
        CtrlE = Keys.Control | Keys.E, CtrlF = Keys.Control | Keys.F, CtrlF9 = Keys.Control | Keys.F9,
        CtrlG = Keys.Control | Keys.G, CtrlH = Keys.Control | Keys.H, CtrlI = Keys.Control | Keys.I,
        CtrlK = Keys.Control | Keys.K, CtrlL = Keys.Control | Keys.L, CtrlM = Keys.Control | Keys.M,
        CtrlN = Keys.Control | Keys.N, CtrlO = Keys.Control | Keys.O, CtrlQ = Keys.Control | Keys.Q,
        CtrlR = Keys.Control | Keys.R, CtrlY = Keys.Control | Keys.Y
    }
}
