// Stand-in for the DevComponents DotNetBar Wizard control, written from the project's calls: a header with the page
// title, description and image, the selected page, and Back/Next/Finish/Cancel buttons that follow the page's states.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    public class Wizard : Control
    {
        readonly Panel header = new Panel { Dock = DockStyle.Top, Height = 60 };
        readonly FlowLayoutPanel footer = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 40, FlowDirection = FlowDirection.RightToLeft, Padding = new Padding(6) };
        readonly Button back = new Button { Text = "< Back" }, next = new Button { Text = "Next >" },
                        finish = new Button { Text = "Finish" }, cancel = new Button { Text = "Cancel" };
        readonly Stack<WizardPage> history = new Stack<WizardPage>();
        WizardPage selected;

        public Wizard()
        {
            WizardPages = new WizardPageCollection(this);
            footer.Controls.AddRange(new Control[] { cancel, finish, next, back });
            Controls.Add(header);
            Controls.Add(footer);
            header.Paint += PaintHeader;
            back.Click += delegate { Navigate(false, eWizardPageChangeSource.BackButton); };
            next.Click += delegate
            {
                var e = new CancelEventArgs();
                NextButtonClick?.Invoke(this, e);
                if (!e.Cancel) NavigateNext();
            };
            finish.Click += delegate { FinishButtonClick?.Invoke(this, new CancelEventArgs()); };
            cancel.Click += delegate { CancelButtonClick?.Invoke(this, new CancelEventArgs()); };
        }

        public WizardPageCollection WizardPages { get; }
        public WizardPage SelectedPage { get { return selected; } }

        public event CancelEventHandler NextButtonClick, FinishButtonClick, CancelButtonClick;
        public event WizardCancelPageChangeEventHandler WizardPageChanging;

        public string BackButtonText { get { return back.Text; } set { back.Text = value; } }
        public string NextButtonText { get { return next.Text; } set { next.Text = value; } }
        public string FinishButtonText { get { return finish.Text; } set { finish.Text = value; } }
        public string CancelButtonText { get { return cancel.Text; } set { cancel.Text = value; } }
        public int FinishButtonTabIndex { get { return finish.TabIndex; } set { finish.TabIndex = value; } }
        public ElementStyle HeaderStyle { get; } = new ElementStyle();
        public ElementStyle FooterStyle { get; } = new ElementStyle();
        public Font HeaderCaptionFont { get; set; }
        public Image HeaderImage { get; set; }
        public bool HelpButtonVisible { get; set; }
        public string LicenseKey { get; set; }

        /// <summary>Moves on as the Next button does, without raising NextButtonClick.</summary>
        public void NavigateNext() { Navigate(true, eWizardPageChangeSource.NextButton); }

        // Next goes to the following page, Back to the page shown before; WizardPageChanging may cancel or redirect.
        void Navigate(bool forward, eWizardPageChangeSource source)
        {
            int i = WizardPages.IndexOf(selected);
            WizardPage target = forward ? (i + 1 < WizardPages.Count ? WizardPages[i + 1] : null)
                                        : (history.Count > 0 ? history.Peek() : (i > 0 ? WizardPages[i - 1] : null));
            if (target == null) return;
            var e = new WizardCancelPageChangeEventArgs(selected, target, source);
            WizardPageChanging?.Invoke(this, e);
            if (e.Cancel || e.NewPage == null) return;
            if (forward) history.Push(selected);
            else if (history.Count > 0) history.Pop();
            Select(e.NewPage, source);
        }

        void Select(WizardPage page, eWizardPageChangeSource source)
        {
            WizardPage old = selected;
            selected = page;
            foreach (WizardPage p in WizardPages) p.Visible = p == page;
            UpdateButtons();
            header.Invalidate();
            page.OnAfterPageDisplayed(new WizardPageChangeEventArgs(old, page, source));
        }

        internal void AddPage(WizardPage page)
        {
            page.Dock = DockStyle.Fill;
            page.Visible = false;
            Controls.Add(page);
            page.BringToFront();
            if (selected == null) Select(page, eWizardPageChangeSource.Code);
        }

        internal void UpdateButtons()
        {
            if (selected == null) return;
            int i = WizardPages.IndexOf(selected);
            bool last = i == WizardPages.Count - 1;
            back.Enabled = State(selected.BackButtonEnabled, history.Count > 0 || i > 0);
            next.Enabled = State(selected.NextButtonEnabled, !last);
            next.Visible = State(selected.NextButtonVisible, true);
            finish.Enabled = State(selected.FinishButtonEnabled, last);
            cancel.Enabled = State(selected.CancelButtonEnabled, true);
            header.Invalidate();
        }

        static bool State(eWizardButtonState state, bool auto) { return state == eWizardButtonState.Auto ? auto : state == eWizardButtonState.True; }

        void PaintHeader(object sender, PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            g.Clear(HeaderStyle.BackColor.IsEmpty ? SystemColors.Window : HeaderStyle.BackColor);
            int textRight = header.Width - 8;
            if (HeaderImage != null)
            {
                textRight -= HeaderImage.Width + 8;
                g.DrawImage(HeaderImage, textRight + 8, (header.Height - HeaderImage.Height) / 2);
            }
            if (selected != null)
            {
                Font caption = HeaderCaptionFont ?? new Font(Font, FontStyle.Bold);
                TextRenderer.DrawText(g, selected.PageTitle, caption, new Rectangle(12, 8, textRight - 12, 20), ForeColor, TextFormatFlags.EndEllipsis);
                TextRenderer.DrawText(g, selected.PageDescription, Font, new Rectangle(24, 28, textRight - 24, header.Height - 30), ForeColor, TextFormatFlags.WordBreak);
            }
            ControlPaint.DrawBorder3D(g, 0, header.Height - 2, header.Width, 2, Border3DStyle.Etched, Border3DSide.Top);
        }
    }

    public class WizardPageCollection : CollectionBase
    {
        readonly Wizard wizard;

        internal WizardPageCollection(Wizard wizard) { this.wizard = wizard; }

        public WizardPage this[int index] { get { return (WizardPage)List[index]; } }
        public int IndexOf(WizardPage page) { return List.IndexOf(page); }
        public void AddRange(WizardPage[] pages) { foreach (WizardPage p in pages) List.Add(p); }
        protected override void OnInsertComplete(int index, object value) { wizard.AddPage((WizardPage)value); }
    }

    public class WizardPage : Panel
    {
        string title, description;
        eWizardButtonState backEnabled, nextEnabled, nextVisible, finishEnabled, cancelEnabled;

        public event WizardPageChangeEventHandler AfterPageDisplayed;

        public string PageTitle { get { return title; } set { title = value; Changed(); } }
        public string PageDescription { get { return description; } set { description = value; Changed(); } }
        public eWizardButtonState BackButtonEnabled { get { return backEnabled; } set { backEnabled = value; Changed(); } }
        public eWizardButtonState NextButtonEnabled { get { return nextEnabled; } set { nextEnabled = value; Changed(); } }
        public eWizardButtonState NextButtonVisible { get { return nextVisible; } set { nextVisible = value; Changed(); } }
        public eWizardButtonState FinishButtonEnabled { get { return finishEnabled; } set { finishEnabled = value; Changed(); } }
        public eWizardButtonState CancelButtonEnabled { get { return cancelEnabled; } set { cancelEnabled = value; Changed(); } }
        public bool AntiAlias { get; set; }
        public eDotNetBarStyle ColorSchemeStyle { get; set; }
        public ElementStyle Style { get; } = new ElementStyle();
        public ElementStyle StyleMouseDown { get; } = new ElementStyle();
        public ElementStyle StyleMouseOver { get; } = new ElementStyle();

        void Changed() { var w = Parent as Wizard; if (w != null && w.SelectedPage == this) w.UpdateButtons(); }

        internal void OnAfterPageDisplayed(WizardPageChangeEventArgs e) { AfterPageDisplayed?.Invoke(this, e); }
    }

    public delegate void WizardPageChangeEventHandler(object sender, WizardPageChangeEventArgs e);
    public delegate void WizardCancelPageChangeEventHandler(object sender, WizardCancelPageChangeEventArgs e);

    public class WizardPageChangeEventArgs : EventArgs
    {
        public WizardPageChangeEventArgs(WizardPage oldPage, WizardPage newPage, eWizardPageChangeSource source)
        {
            OldPage = oldPage; NewPage = newPage; PageChangeSource = source;
        }

        public WizardPage OldPage { get; }
        public WizardPage NewPage { get; set; }
        public eWizardPageChangeSource PageChangeSource { get; }
    }

    public class WizardCancelPageChangeEventArgs : WizardPageChangeEventArgs
    {
        public WizardCancelPageChangeEventArgs(WizardPage oldPage, WizardPage newPage, eWizardPageChangeSource source)
            : base(oldPage, newPage, source) { }

        public bool Cancel { get; set; }
    }

    public enum eWizardPageChangeSource { Code, BackButton, NextButton }
    public enum eWizardButtonState { Auto, True, False }
}
