// Stand-in for the commercial docking library TD.SandDock, written from the project's calls: a dock window that
// opens as a document tab, docked at a side of the form or floating in a form of its own, and can be activated
// and closed; its events, docking rules and enums.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace TD.SandDock
{
    public enum DockSituation { None, Docked, Document, Floating }
    public enum ContainerDockLocation { Left, Right, Top, Bottom, Center }
    /// <summary>OnScreen shows the window, OnScreenSelect also selects its tab, OnScreenActivate also activates it.</summary>
    public enum WindowOpenMethod { OnScreen, OnScreenSelect, OnScreenActivate }
    public enum DockControlCloseAction { HideOnly, Dispose }

    /// <summary>Where the user may move the window (the code's own calls to Open* are not limited by it).</summary>
    public class DockingRules
    {
        public bool AllowFloat { get; set; } = true;
        public bool AllowTab { get; set; } = true;
        public bool AllowDockLeft { get; set; } = true;
        public bool AllowDockRight { get; set; } = true;
        public bool AllowDockTop { get; set; } = true;
        public bool AllowDockBottom { get; set; } = true;
    }

    public class DockControlClosingEventArgs : CancelEventArgs
    {
        public DockControlClosingEventArgs(DockControl dockControl) { DockControl = dockControl; }
        public DockControl DockControl { get; private set; }
    }

    public delegate void DockControlClosingEventHandler(object sender, DockControlClosingEventArgs e);

    public class DockControl : ContainerControl
    {
        SandDockManager manager;
        DockSituation situation, lastSituation = DockSituation.Docked, lastInside = DockSituation.Docked;
        ContainerDockLocation lastSide = ContainerDockLocation.Left;
        internal DockContainer Host;
        FloatingForm floatForm;
        Point floatingLocation;
        Size floatingSize = new Size(250, 400);
        string tabText;
        Image tabImage;
        Rendering.BorderStyle borderStyle;

        public DockControl()
        {
            Guid = Guid.NewGuid();
            DockingRules = new DockingRules();
            AllowClose = true;
            PersistState = true;
        }

        protected override Size DefaultSize { get { return new Size(250, 400); } }

        /// <summary>Names the window in the layout string.</summary>
        public Guid Guid { get; set; }

        public SandDockManager Manager
        {
            get { return manager; }
            set
            {
                if (manager == value)
                    return;
                if (manager != null)
                    manager.Unregister(this);
                manager = value;
                if (manager != null)
                    manager.Register(this);
            }
        }

        public DockingRules DockingRules { get; set; }
        public bool AllowClose { get; set; }
        public bool ShowOptions { get; set; }
        /// <summary>Whether the manager's layout string includes the window.</summary>
        public bool PersistState { get; set; }
        public DockControlCloseAction CloseAction { get; set; }

        public DockSituation DockSituation { get { return situation; } }
        public bool IsOpen { get { return situation != DockSituation.None; } }
        /// <summary>Docked in a side area that is folded down to its caption.</summary>
        public bool Collapsed { get { return situation == DockSituation.Docked && Host != null && Host.Collapsed; } }
        /// <summary>The tab group the window is in; null when floating or closed.</summary>
        public ControlLayoutSystem LayoutSystem { get { return Host == null ? null : Host.Group; } }
        internal ContainerDockLocation Side { get { return lastSide; } }

        /// <summary>The form the window floats in, or null when it is not floating.</summary>
        public Form GetFloatingForm()
        {
            return floatForm;
        }

        public string TabText
        {
            get { return string.IsNullOrEmpty(tabText) ? Text : tabText; }
            set { tabText = value; RefreshTitle(); }
        }

        public Image TabImage
        {
            get { return tabImage; }
            set { tabImage = value; RefreshTitle(); }
        }

        public Rendering.BorderStyle BorderStyle
        {
            get { return borderStyle; }
            set { borderStyle = value; Padding = new Padding(value == Rendering.BorderStyle.None ? 0 : 1); Invalidate(); }
        }

        public Size FloatingSize
        {
            get { return floatingSize; }
            set { floatingSize = value; if (floatForm != null && floatForm.WindowState == FormWindowState.Normal) floatForm.Size = value; }
        }

        /// <summary>Top-left corner of the floating form; empty until set or floated (then centred on the owner form).</summary>
        public Point FloatingLocation
        {
            get { return floatingLocation; }
            set { floatingLocation = value; if (floatForm != null && floatForm.WindowState == FormWindowState.Normal) floatForm.Location = value; }
        }

        public event DockControlClosingEventHandler Closing;
        public event EventHandler DockSituationChanged;

        protected virtual void OnClosing(DockControlClosingEventArgs e)
        {
            if (Closing != null) Closing(this, e);
        }

        protected virtual void OnDockSituationChanged(EventArgs e)
        {
            if (DockSituationChanged != null) DockSituationChanged(this, e);
        }

        /// <summary>Opens the window where it was last (a new window: docked at the left).</summary>
        public void Open()
        {
            Open(WindowOpenMethod.OnScreenActivate);
        }

        public void Open(WindowOpenMethod method)
        {
            if (IsOpen)
                Present(method);
            else
                Place(lastSituation, lastSide, null, method);
        }

        public void OpenDocked(ContainerDockLocation location)
        {
            OpenDocked(location, WindowOpenMethod.OnScreenActivate);
        }

        /// <summary>Docks at a side; Center opens it in the document area.</summary>
        public void OpenDocked(ContainerDockLocation location, WindowOpenMethod method)
        {
            Place(location == ContainerDockLocation.Center ? DockSituation.Document : DockSituation.Docked, location, null, method);
        }

        public void OpenDocument(WindowOpenMethod method)
        {
            Place(DockSituation.Document, lastSide, null, method);
        }

        public void OpenFloating(WindowOpenMethod method)
        {
            Place(DockSituation.Floating, lastSide, null, method);
        }

        public void OpenFloating(Rectangle bounds, WindowOpenMethod method)
        {
            Place(DockSituation.Floating, lastSide, bounds, method);
        }

        internal void Place(DockSituation target, ContainerDockLocation side, Rectangle? bounds, WindowOpenMethod method)
        {
            if (manager == null)
                throw new InvalidOperationException("The dock window has no Manager.");
            DockSituation old = situation;
            if (target == DockSituation.Floating && floatForm != null)
            {
                if (bounds.HasValue)
                    floatForm.Bounds = Fit(bounds.Value);
            }
            else if (target != situation || (target == DockSituation.Docked && Host != manager.SideContainer(side)))
            {
                Detach();
                Visible = true;
                situation = target;
                if (target == DockSituation.Floating)
                {
                    Rectangle rect = Fit(bounds ?? new Rectangle(floatingLocation, floatingSize));
                    Form owner = manager.OwnerForm;
                    if (!bounds.HasValue && floatingLocation.IsEmpty && owner != null)
                        rect.Location = new Point(owner.Left + (owner.Width - rect.Width) / 2, owner.Top + (owner.Height - rect.Height) / 2);
                    floatForm = new FloatingForm(this, rect);
                    floatForm.Show();
                    RememberFloatingBounds(floatForm.Bounds);
                }
                else
                {
                    if (target == DockSituation.Docked)
                        lastSide = side;
                    Host = target == DockSituation.Document ? manager.DocumentArea : manager.SideContainer(lastSide);
                    Host.Add(this);
                    lastInside = target;
                }
                lastSituation = target;
            }
            if (old != situation)
                OnDockSituationChanged(EventArgs.Empty);
            Present(method);
        }

        Rectangle Fit(Rectangle rect)
        {
            if (rect.Width <= 0 || rect.Height <= 0)
                rect.Size = floatingSize;
            return rect;
        }

        void Present(WindowOpenMethod method)
        {
            if (method == WindowOpenMethod.OnScreenActivate)
                Activate();
            else if (method == WindowOpenMethod.OnScreenSelect && Host != null)
            {
                Host.Collapsed = false;
                Host.Group.Select(this);
            }
        }

        /// <summary>Brings the window to the front (selects its tab, or activates its floating form) and gives it the focus.</summary>
        public void Activate()
        {
            if (!IsOpen)
                return;
            bool wasActive = manager.Active == this;
            if (floatForm != null)
                floatForm.Activate();
            else
            {
                Host.Collapsed = false;
                Host.Group.Select(this);
            }
            if (wasActive || manager.Active != this)
                manager.SetActive(this, true);
            if (!ContainsFocus)
                Focus();
        }

        /// <summary>Closes the window after the cancelable Closing event; disposes it when CloseAction is Dispose.</summary>
        public void Close()
        {
            DockControlClosingEventArgs e = new DockControlClosingEventArgs(this);
            OnClosing(e);
            if (e.Cancel)
                return;
            bool wasOpen = IsOpen;
            Detach();
            situation = DockSituation.None;
            if (wasOpen)
                OnDockSituationChanged(EventArgs.Empty);
            if (manager != null)
                manager.Forget(this);
            if (CloseAction == DockControlCloseAction.Dispose)
                Dispose();
        }

        void Detach()
        {
            if (Host != null)
            {
                DockContainer host = Host;
                Host = null;
                host.Remove(this);
            }
            if (floatForm != null)
            {
                FloatingForm form = floatForm;
                floatForm = null;
                form.Controls.Remove(this);
                form.CloseByCode();
            }
            Visible = false;
        }

        internal void UserClose()
        {
            if (AllowClose)
                Close();
        }

        internal void UserFloat()
        {
            if (DockingRules.AllowFloat && situation != DockSituation.Floating)
                OpenFloating(WindowOpenMethod.OnScreenActivate);
        }

        bool SideAllowed
        {
            get
            {
                DockingRules r = DockingRules;
                return lastSide == ContainerDockLocation.Left ? r.AllowDockLeft : lastSide == ContainerDockLocation.Right ? r.AllowDockRight
                    : lastSide == ContainerDockLocation.Top ? r.AllowDockTop : r.AllowDockBottom;
            }
        }

        internal bool CanRedock { get { return DockingRules.AllowTab || SideAllowed; } }

        /// <summary>Back from floating to where the window was docked last, if the rules let the user do so.</summary>
        internal void UserRedock()
        {
            if (lastInside == DockSituation.Document && DockingRules.AllowTab || !SideAllowed)
                OpenDocument(WindowOpenMethod.OnScreenActivate);
            else
                OpenDocked(lastSide, WindowOpenMethod.OnScreenActivate);
        }

        internal void RememberFloatingBounds(Rectangle bounds)
        {
            floatingLocation = bounds.Location;
            floatingSize = bounds.Size;
        }

        void RefreshTitle()
        {
            if (Host != null)
            {
                Host.Group.Refresh(this);
                Host.UpdateState();
            }
            if (floatForm != null)
                floatForm.Text = TabText;
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            RefreshTitle();
        }

        protected override void OnBackColorChanged(EventArgs e)
        {
            base.OnBackColorChanged(e);
            RefreshTitle();
        }

        protected override void OnEnter(EventArgs e)
        {
            base.OnEnter(e);
            if (manager != null && IsOpen)
                manager.SetActive(this, false);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (borderStyle == Rendering.BorderStyle.Flat)
                ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (IsOpen && Parent != null && !Parent.Disposing)
                    Detach();
                situation = DockSituation.None;
                Manager = null;
            }
            base.Dispose(disposing);
        }
    }

    /// <summary>A tool window (the project's connection, application and tool windows are all of this kind).</summary>
    public class DockableWindow : DockControl
    {
    }

    /// <summary>The form a floating dock window lives in.</summary>
    internal sealed class FloatingForm : Form
    {
        const int WM_NCLBUTTONDBLCLK = 0xA3;
        readonly DockControl control;
        bool byCode;

        internal FloatingForm(DockControl control, Rectangle bounds)
        {
            this.control = control;
            FormBorderStyle = FormBorderStyle.SizableToolWindow;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
            Bounds = bounds;
            Text = control.TabText;
            // Not owned: under Mono, clearing the owner of a shown form (as the console does) unmaps it.
            control.Dock = DockStyle.Fill;
            Controls.Add(control);
        }

        internal void CloseByCode()
        {
            byCode = true;
            Close();
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            base.OnFormClosing(e);
            if (byCode || e.Cancel || e.CloseReason != CloseReason.UserClosing)
                return;
            // The user's close goes through the window's Close (its Closing event and CloseAction).
            e.Cancel = true;
            if (control.AllowClose)
                BeginInvoke(new MethodInvoker(control.Close));
        }

        protected override void OnActivated(EventArgs e)
        {
            base.OnActivated(e);
            if (control.Manager != null)
                control.Manager.SetActive(control, false);
        }

        protected override void OnMove(EventArgs e)
        {
            base.OnMove(e);
            Remember();
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            Remember();
        }

        void Remember()
        {
            if (!byCode && Visible && WindowState == FormWindowState.Normal)
                control.RememberFloatingBounds(Bounds);
        }

        protected override void WndProc(ref Message m)
        {
            // A double click on the caption docks the window again where it was.
            if (m.Msg == WM_NCLBUTTONDBLCLK && !byCode && control.CanRedock)
            {
                BeginInvoke(new MethodInvoker(control.UserRedock));
                return;
            }
            base.WndProc(ref m);
        }
    }
}
