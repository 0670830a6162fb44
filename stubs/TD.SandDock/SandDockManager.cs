// Stand-in for the commercial docking library TD.SandDock, written from the project's calls: the manager that puts
// a document area and side tool areas on the form, keeps the dock windows and the most recently used one, raises
// the events that the main window handles, and writes and reads the layout string (XML naming each window by its
// Guid with its place), which the main window stores and restores at the next start.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using TD.SandDock.Rendering;

namespace TD.SandDock
{
    public enum ContextMenuContext { DockSite, Tab }

    public class DockControlEventArgs : EventArgs
    {
        public DockControlEventArgs(DockControl dockControl) { DockControl = dockControl; }
        public DockControl DockControl { get; private set; }
    }

    public delegate void DockControlEventHandler(object sender, DockControlEventArgs e);

    /// <summary>Asks the application for the window that a layout string names by Guid.</summary>
    public class ResolveDockControlEventArgs : EventArgs
    {
        public ResolveDockControlEventArgs(Guid guid) { Guid = guid; }
        public Guid Guid { get; private set; }
        public DockControl DockControl { get; set; }
    }

    public delegate void ResolveDockControlEventHandler(object sender, ResolveDockControlEventArgs e);

    /// <summary>A right click on a tab (Tab, DockControl set, Position in its client coordinates) or on an empty area (DockSite).</summary>
    public class ShowControlContextMenuEventArgs : EventArgs
    {
        public ShowControlContextMenuEventArgs(DockControl dockControl, ContextMenuContext context, Point position)
        {
            DockControl = dockControl;
            Context = context;
            Position = position;
        }

        public DockControl DockControl { get; private set; }
        public ContextMenuContext Context { get; private set; }
        public Point Position { get; private set; }
    }

    public delegate void ShowControlContextMenuEventHandler(object sender, ShowControlContextMenuEventArgs e);

    public class SandDockManager : Component
    {
        const string LayoutRoot = "DockLayout";
        readonly List<DockControl> controls = new List<DockControl>();
        readonly List<DockControl> recent = new List<DockControl>();
        readonly Dictionary<ContainerDockLocation, DockContainer> sides = new Dictionary<ContainerDockLocation, DockContainer>();
        Control dockSystemContainer;
        DocumentContainer documents;
        RendererBase renderer = new Office2007Renderer();
        bool integralClose;

        /// <summary>The library's licence activation; the stand-in accepts the call and checks nothing.</summary>
        public static void ActivateProduct(string licenseKey)
        {
        }

        public Form OwnerForm { get; set; }

        /// <summary>The control (the main form) that gets the document area and the side tool areas.</summary>
        public Control DockSystemContainer
        {
            get { return dockSystemContainer; }
            set
            {
                if (dockSystemContainer == value)
                    return;
                if (documents != null)
                    throw new InvalidOperationException("The dock system container is already in use.");
                dockSystemContainer = value;
                if (value == null)
                    return;
                documents = new DocumentContainer(this);
                value.Controls.Add(documents);
                // Fill control in front, so that it is laid out last, inside every docked control of the form.
                value.Controls.SetChildIndex(documents, 0);
            }
        }

        public DocumentContainer DocumentContainer { get { return documents; } }

        public RendererBase Renderer
        {
            get { return renderer; }
            set
            {
                renderer = value ?? new Office2007Renderer();
                foreach (DockContainer c in Containers())
                {
                    c.Invalidate();
                    c.Group.Tabs.Invalidate();
                }
            }
        }

        /// <summary>Shows a close button on the document strip.</summary>
        public bool IntegralClose
        {
            get { return integralClose; }
            set { integralClose = value; if (documents != null) documents.UpdateState(); }
        }

        public bool SelectTabsOnDrag { get; set; }

        /// <summary>Whether the layout string includes the windows in the document area.</summary>
        public bool SerializeTabbedDocuments { get; set; }

        public event DockControlEventHandler DockControlActivated;
        public event DockControlEventHandler DockControlAdded;
        public event ResolveDockControlEventHandler ResolveDockControl;
        public event ShowControlContextMenuEventHandler ShowControlContextMenu;

        /// <summary>The selected tab of the document area.</summary>
        public DockControl ActiveTabbedDocument
        {
            get { return documents == null ? null : documents.Group.SelectedControl; }
        }

        internal DockControl Active { get; private set; }

        public DockControl FindMostRecentlyUsedWindow()
        {
            return recent.FirstOrDefault(c => c.IsOpen);
        }

        public DockControl[] GetDockControls()
        {
            return controls.ToArray();
        }

        internal void Register(DockControl control)
        {
            if (controls.Contains(control))
                return;
            controls.Add(control);
            if (DockControlAdded != null)
                DockControlAdded(this, new DockControlEventArgs(control));
        }

        internal void Unregister(DockControl control)
        {
            controls.Remove(control);
            Forget(control);
        }

        internal void Forget(DockControl control)
        {
            recent.Remove(control);
            if (Active == control)
                Active = null;
        }

        internal void SetActive(DockControl control, bool always)
        {
            if (!always && Active == control)
                return;
            Active = control;
            recent.Remove(control);
            recent.Insert(0, control);
            if (DockControlActivated != null)
                DockControlActivated(this, new DockControlEventArgs(control));
        }

        internal void RaiseContextMenu(DockControl control, ContextMenuContext context, Point position)
        {
            if (ShowControlContextMenu != null)
                ShowControlContextMenu(this, new ShowControlContextMenuEventArgs(control, context, position));
        }

        internal DocumentContainer DocumentArea
        {
            get
            {
                if (documents == null)
                    throw new InvalidOperationException("The manager has no DockSystemContainer.");
                return documents;
            }
        }

        internal DockContainer SideContainer(ContainerDockLocation side)
        {
            DockContainer c;
            if (sides.TryGetValue(side, out c))
                return c;
            Control host = DocumentArea.Parent;
            c = new DockContainer(this, side);
            sides[side] = c;
            // Behind the document area and in front of the form's own docked controls; the splitter in front of its area.
            host.Controls.Add(c);
            host.Controls.SetChildIndex(c, 1);
            host.Controls.Add(c.Splitter);
            host.Controls.SetChildIndex(c.Splitter, 1);
            return c;
        }

        IEnumerable<DockContainer> Containers()
        {
            if (documents != null)
                yield return documents;
            foreach (DockContainer c in sides.Values)
                yield return c;
        }

        /// <summary>
        /// The arrangement as XML: the size of each side area and one Window element per open window (PersistState
        /// set; documents only with SerializeTabbedDocuments) with its Guid, place, tab order, selection and floating bounds.
        /// </summary>
        public string GetLayout()
        {
            XElement root = new XElement(LayoutRoot);
            foreach (DockContainer c in sides.Values)
                root.Add(new XElement("Container", new XAttribute("Side", c.Side), new XAttribute("Size", c.ContentSize),
                    new XAttribute("Collapsed", c.Collapsed)));
            foreach (DockContainer c in Containers())
            {
                if (c == documents && !SerializeTabbedDocuments)
                    continue;
                DockControl selected = c.Group.SelectedControl;
                foreach (DockControl control in c.Group.Controls)
                    if (control.PersistState)
                        root.Add(WindowElement(control, control == selected));
            }
            foreach (DockControl control in controls)
                if (control.PersistState && control.DockSituation == DockSituation.Floating)
                    root.Add(WindowElement(control, false));
            return root.ToString(SaveOptions.DisableFormatting);
        }

        XElement WindowElement(DockControl control, bool selected)
        {
            Point p = control.FloatingLocation;
            Size s = control.FloatingSize;
            return new XElement("Window",
                new XAttribute("Guid", control.Guid),
                new XAttribute("Situation", control.DockSituation),
                new XAttribute("Side", control.Side),
                new XAttribute("Selected", selected),
                new XAttribute("Active", control == Active),
                new XAttribute("Floating", string.Join(",", p.X, p.Y, s.Width, s.Height)));
        }

        /// <summary>
        /// Restores a layout written by GetLayout. A window Guid that no window of this manager has is passed to
        /// ResolveDockControl; a Guid left unresolved is skipped. A string of another form raises FormatException.
        /// </summary>
        public void SetLayout(string layout)
        {
            XElement root;
            try
            {
                root = XElement.Parse(layout);
            }
            catch (System.Xml.XmlException ex)
            {
                throw new FormatException("The docking layout cannot be read.", ex);
            }
            if (root.Name != LayoutRoot)
                throw new FormatException("The docking layout was not written by this docking manager.");

            List<DockContainer> collapse = new List<DockContainer>();
            foreach (XElement e in root.Elements("Container"))
            {
                DockContainer c = SideContainer(ParseEnum<ContainerDockLocation>(e, "Side"));
                c.Collapsed = false;
                c.ContentSize = (int)e.Attribute("Size");
                if ((bool)e.Attribute("Collapsed"))
                    collapse.Add(c);
            }

            DockControl active = null;
            foreach (XElement e in root.Elements("Window"))
            {
                Guid guid = new Guid((string)e.Attribute("Guid"));
                DockControl control = controls.FirstOrDefault(c => c.Guid == guid);
                if (control == null)
                {
                    ResolveDockControlEventArgs args = new ResolveDockControlEventArgs(guid);
                    if (ResolveDockControl != null)
                        ResolveDockControl(this, args);
                    control = args.DockControl;
                    if (control == null || control.IsDisposed)
                        continue;
                    control.Manager = this;
                }
                int[] f = ((string)e.Attribute("Floating")).Split(',').Select(v => int.Parse(v, CultureInfo.InvariantCulture)).ToArray();
                control.FloatingLocation = new Point(f[0], f[1]);
                control.FloatingSize = new Size(f[2], f[3]);
                DockSituation situation = ParseEnum<DockSituation>(e, "Situation");
                if (situation == DockSituation.None)
                    continue;
                control.Place(situation, ParseEnum<ContainerDockLocation>(e, "Side"), null,
                    (bool)e.Attribute("Selected") ? WindowOpenMethod.OnScreenSelect : WindowOpenMethod.OnScreen);
                if ((bool)e.Attribute("Active"))
                    active = control;
            }
            foreach (DockContainer c in collapse)
                c.Collapsed = true;
            if (active != null)
                active.Activate();
        }

        static T ParseEnum<T>(XElement e, string name)
        {
            return (T)Enum.Parse(typeof(T), (string)e.Attribute(name));
        }
    }
}
