// Stand-in for the DevComponents DotNetBar control suite (forms, panels, labels, style bags, task dialog),
// written from the project's calls. Each control is the nearest Windows Forms control with the members the code uses.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    public class Office2007Form : Form
    {
        /// <summary>Text shown in the title bar.</summary>
        public string TitleText { get { return Text; } set { Text = value; } }
    }

    /// <summary>Visual style of an element; the stand-in keeps the values, and Wizard uses BackColor.</summary>
    public class ElementStyle : Component
    {
        public string Class { get; set; }
        public eCornerType CornerType { get; set; }
        public string Name { get; set; }
        public Color TextColor { get; set; }
        public eStyleTextAlignment TextAlignment { get; set; }
        public eColorSchemePart TextColorSchemePart { get; set; }
        public Color BackColor { get; set; }
        public int BackColorGradientAngle { get; set; }
        public eStyleBorderType BorderBottom { get; set; }
        public eStyleBorderType BorderTop { get; set; }
        public int BorderBottomWidth { get; set; }
        public int BorderLeftWidth { get; set; }
        public int BorderRightWidth { get; set; }
        public int BorderTopWidth { get; set; }
        public Color BorderColor { get; set; }
        public Color BorderTopColor { get; set; }
    }

    public class LabelX : Label
    {
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public int PaddingLeft { get { return Padding.Left; } set { Padding = new Padding(value, Padding.Top, Padding.Right, Padding.Bottom); } }
        public bool WordWrap { get; set; } = true;

        public StringAlignment TextAlignment
        {
            get { return (StringAlignment)(Log2((int)TextAlign) % 4); }
            set { TextAlign = Align(value, TextLineAlignment); }
        }

        public StringAlignment TextLineAlignment
        {
            get { return (StringAlignment)(Log2((int)TextAlign) / 4); }
            set { TextAlign = Align(TextAlignment, value); }
        }

        // ContentAlignment holds one bit per cell of a 3x4 grid: row * 4 + column.
        static int Log2(int v) { int i = 0; while (v > 1) { v >>= 1; i++; } return i; }
        static ContentAlignment Align(StringAlignment h, StringAlignment v) { return (ContentAlignment)(1 << ((int)v * 4 + (int)h)); }
    }

    /// <summary>A colour given directly or as a part of the colour scheme.</summary>
    public class ItemStyleColor
    {
        public eColorSchemePart ColorSchemePart { get; set; }
        public Color Color { get; set; }

        internal Color Resolve(Color fallback)
        {
            if (!Color.IsEmpty) return Color;
            switch (ColorSchemePart)
            {
                case eColorSchemePart.PanelBackground: return SystemColors.ControlLightLight;
                case eColorSchemePart.PanelBackground2: return SystemColors.Control;
                case eColorSchemePart.PanelBorder: return SystemColors.ControlDark;
                case eColorSchemePart.PanelText: return SystemColors.ControlText;
                default: return fallback;
            }
        }
    }

    public class ItemStyle
    {
        public StringAlignment Alignment { get; set; }
        public ItemStyleColor BackColor1 { get; } = new ItemStyleColor();
        public ItemStyleColor BackColor2 { get; } = new ItemStyleColor();
        public ItemStyleColor BorderColor { get; } = new ItemStyleColor();
        public ItemStyleColor ForeColor { get; } = new ItemStyleColor();
        public eBorderType Border { get; set; }
        public int GradientAngle { get; set; }
        public Image BackgroundImage { get; set; }
    }

    /// <summary>Panel painted with its Style: gradient, border, background image and aligned text.</summary>
    public class PanelEx : Panel
    {
        public PanelEx() { SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true); }

        public Color CanvasColor { get; set; }
        public eDotNetBarStyle ColorSchemeStyle { get; set; }
        public bool MarkupUsesStyleAlignment { get; set; }
        public ItemStyle Style { get; } = new ItemStyle();

        [Browsable(true)]
        public override string Text { get { return base.Text; } set { base.Text = value; Invalidate(); } }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            Rectangle r = ClientRectangle;
            if (r.Width <= 0 || r.Height <= 0) return;
            Color c1 = Style.BackColor1.Resolve(BackColor), c2 = Style.BackColor2.Resolve(c1);
            using (var b = new LinearGradientBrush(r, c1, c2, Style.GradientAngle))
                e.Graphics.FillRectangle(b, r);
            if (Style.BackgroundImage != null)
                e.Graphics.DrawImage(Style.BackgroundImage, r);
            if (Style.Border == eBorderType.SingleLine)
                using (var p = new Pen(Style.BorderColor.Resolve(SystemColors.ControlDark)))
                    e.Graphics.DrawRectangle(p, 0, 0, r.Width - 1, r.Height - 1);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (string.IsNullOrEmpty(Text)) return;
            using (var f = new StringFormat { Alignment = Style.Alignment, LineAlignment = StringAlignment.Center })
            using (var b = new SolidBrush(Style.ForeColor.Resolve(ForeColor)))
                e.Graphics.DrawString(Text, Font, b, DisplayRectangle, f);
        }
    }

    /// <summary>Modal message dialog with title, icon, header, text and the buttons asked for.</summary>
    public static class TaskDialog
    {
        public static eTaskDialogResult Show(TaskDialogInfo info) { return Show(Form.ActiveForm, info); }

        public static eTaskDialogResult Show(IWin32Window owner, TaskDialogInfo info)
        {
            using (var form = new TaskDialogForm(info))
            {
                form.StartPosition = owner == null ? FormStartPosition.CenterScreen : FormStartPosition.CenterParent;
                form.ShowDialog(owner);
                return form.Result;
            }
        }

        class TaskDialogForm : Form
        {
            internal eTaskDialogResult Result;

            internal TaskDialogForm(TaskDialogInfo info)
            {
                Text = info.Title;
                FormBorderStyle = FormBorderStyle.FixedDialog;
                MinimizeBox = MaximizeBox = ShowInTaskbar = false;
                KeyPreview = true;
                var icon = new PictureBox { Image = IconOf(info.Icon).ToBitmap(), Location = new Point(12, 12), Size = new Size(32, 32) };
                var header = new Label { Text = info.Header, Font = new Font(Font.FontFamily, Font.Size * 1.2f, FontStyle.Bold), Location = new Point(56, 12) };
                header.Size = header.GetPreferredSize(new Size(360, 0));
                var text = new Label { Text = info.Text, Location = new Point(56, header.Bottom + 8) };
                text.Size = text.GetPreferredSize(new Size(360, 0));
                var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 40, Padding = new Padding(6) };
                Controls.AddRange(new Control[] { icon, header, text, buttons });

                if (info.Buttons == 0) info.Buttons = eTaskDialogButton.Ok;
                // Closing by X or Esc answers as the most cautious button present.
                Result = eTaskDialogResult.None;
                foreach (eTaskDialogResult r in new[] { eTaskDialogResult.Ok, eTaskDialogResult.No, eTaskDialogResult.Cancel })
                    if ((info.Buttons & (eTaskDialogButton)ButtonFlag(r)) != 0) Result = r;
                var order = new[] { eTaskDialogResult.Cancel, eTaskDialogResult.Retry, eTaskDialogResult.No, eTaskDialogResult.Yes, eTaskDialogResult.Ok };
                foreach (eTaskDialogResult r in order)
                {
                    if ((info.Buttons & (eTaskDialogButton)ButtonFlag(r)) == 0) continue;
                    var b = new Button { Text = r == eTaskDialogResult.Ok ? "OK" : r.ToString(), Tag = r };
                    b.Click += delegate { Result = (eTaskDialogResult)b.Tag; Close(); };
                    buttons.Controls.Add(b);
                    AcceptButton = b;
                }
                ClientSize = new Size(Math.Max(300, Math.Max(header.Right, text.Right) + 16), Math.Max(icon.Bottom, text.Bottom) + 16 + buttons.Height);
            }

            protected override void OnShown(EventArgs e) { base.OnShown(e); ((Control)AcceptButton).Focus(); }

            protected override void OnKeyDown(KeyEventArgs e)
            {
                base.OnKeyDown(e);
                if (e.KeyCode == Keys.Escape) Close();
            }

            static int ButtonFlag(eTaskDialogResult r) { return 1 << ((int)r - 1); }

            static Icon IconOf(eTaskDialogIcon icon)
            {
                switch (icon)
                {
                    case eTaskDialogIcon.Help: return SystemIcons.Question;
                    case eTaskDialogIcon.Warning:
                    case eTaskDialogIcon.WarningShield:
                    case eTaskDialogIcon.Exclamation:
                    case eTaskDialogIcon.DatabaseWarning: return SystemIcons.Warning;
                    case eTaskDialogIcon.Stop:
                    case eTaskDialogIcon.Hand:
                    case eTaskDialogIcon.Delete:
                    case eTaskDialogIcon.DataError: return SystemIcons.Error;
                    default: return SystemIcons.Information;
                }
            }
        }
    }

    public class TaskDialogInfo
    {
        public TaskDialogInfo(string title, eTaskDialogIcon icon, string header, string text, eTaskDialogButton buttons)
        {
            Title = title; Icon = icon; Header = header; Text = text; Buttons = buttons;
        }

        public string Title { get; set; }
        public eTaskDialogIcon Icon { get; set; }
        public string Header { get; set; }
        public string Text { get; set; }
        public eTaskDialogButton Buttons { get; set; }
    }

    public enum eTaskDialogIcon { None, Information, Information2, Announcements, Report, Flag, Help, Warning, WarningShield, Exclamation, DatabaseWarning, Stop, Hand, Delete, DataError }
    // Each button's flag is 1 << (result - 1), so a pressed button maps straight to its result.
    [Flags] public enum eTaskDialogButton { Ok = 1, Yes = 2, No = 4, Cancel = 8, Retry = 16, YesNo = Yes | No }
    public enum eTaskDialogResult { None, Ok, Yes, No, Cancel, Retry }

    public enum eButtonColor { Orange, OrangeWithBackground, BlueWithBackground }
    public enum eDotNetBarStyle { Office2007, Office2010, VS2005, Metro, StyleManagerControlled }
    public enum eCornerType { Square }
    public enum eColorSchemePart { None, PanelText, PanelBackground, PanelBackground2, PanelBorder }
    public enum eBorderType { None, SingleLine }
    public enum eStyleBorderType { None, Etched }
    public enum eStyleTextAlignment { Near, Center }
    public enum eStyle { Office2010Blue }
}

namespace DevComponents.DotNetBar.Controls
{
    public class CheckBoxX : CheckBox
    {
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public eDotNetBarStyle Style { get; set; }
    }

    /// <summary>Combo box that draws its own items, as the designers set DrawMode to OwnerDrawFixed.</summary>
    public class ComboBoxEx : ComboBox
    {
        public eDotNetBarStyle Style { get; set; }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            e.DrawBackground();
            if (e.Index >= 0)
                TextRenderer.DrawText(e.Graphics, GetItemText(Items[e.Index]), e.Font, e.Bounds, e.ForeColor,
                                      TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
            e.DrawFocusRectangle();
            base.OnDrawItem(e);
        }
    }

    public class DataGridViewX : DataGridView
    {
        public bool HighlightSelectedColumnHeaders { get; set; }
    }

    public class ListViewEx : ListView
    {
        public ElementStyle Border { get; } = new ElementStyle();
    }

    public class ProgressBarX : ProgressBar
    {
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
    }

    public class ReflectionImage : PictureBox
    {
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
    }

    public class Slider : TrackBar
    {
        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public bool LabelVisible { get; set; }
        public int LabelWidth { get; set; }
        public eDotNetBarStyle Style { get; set; }
    }

    /// <summary>Text box that shows a grey watermark while it is empty and has no focus.</summary>
    public class TextBoxX : TextBox
    {
        readonly Label watermark = new Label { ForeColor = SystemColors.GrayText, BackColor = Color.Transparent, Location = new Point(1, 1), AutoSize = true };

        public TextBoxX()
        {
            watermark.Click += delegate { Focus(); };
            Controls.Add(watermark);
        }

        public ElementStyle Border { get; } = new ElementStyle();
        public string WatermarkText { get { return watermark.Text; } set { watermark.Text = value; UpdateWatermark(); } }

        void UpdateWatermark() { watermark.Visible = TextLength == 0 && !Focused; }
        protected override void OnTextChanged(EventArgs e) { UpdateWatermark(); base.OnTextChanged(e); }
        protected override void OnGotFocus(EventArgs e) { UpdateWatermark(); base.OnGotFocus(e); }
        protected override void OnLostFocus(EventArgs e) { base.OnLostFocus(e); UpdateWatermark(); }
    }

    /// <summary>Information bar: image, text (text markup is shown as plain text) and an optional close button.</summary>
    public class WarningBox : Panel
    {
        readonly PictureBox picture = new PictureBox { Dock = DockStyle.Left, Width = 24, SizeMode = PictureBoxSizeMode.CenterImage };
        readonly Label label = new Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleLeft };
        readonly Button close = new Button { Dock = DockStyle.Right, Width = 24, Text = "x", FlatStyle = FlatStyle.Flat };

        public WarningBox()
        {
            close.FlatAppearance.BorderSize = 0;
            close.Click += delegate { Visible = false; };
            Controls.AddRange(new Control[] { label, picture, close });
        }

        public bool CloseButtonVisible { get { return close.Visible; } set { close.Visible = value; } }
        public bool OptionsButtonVisible { get; set; }
        public Image Image { get { return picture.Image; } set { picture.Image = value; } }

        [Browsable(true)]
        public override string Text
        {
            get { return base.Text; }
            set { base.Text = value; label.Text = System.Text.RegularExpressions.Regex.Replace(value ?? "", "<[^>]*>", ""); }
        }
    }
}
