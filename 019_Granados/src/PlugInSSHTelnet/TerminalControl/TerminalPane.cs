using System;
using System.Collections.Generic;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

namespace PlugInSSHTelnet.TerminalControl
{
    /// <summary>
    /// The screen of a terminal session: shows what the host sends (text with the common VT100
    /// cursor and erase sequences; colours and other sequences are left out), sends what the user
    /// types to Connection, and keeps a text selection made with the mouse. Text returns the whole
    /// buffer, scrolled-off lines included.
    /// </summary>
    public class TerminalPane : Control
    {
        private readonly List<StringBuilder> m_Lines = new List<StringBuilder> { new StringBuilder() };
        private readonly object m_Lock = new object();
        private int m_Row, m_Col;
        private int m_EscState;
        private readonly StringBuilder m_EscParams = new StringBuilder();
        private Point m_SelStart = new Point(-1, -1), m_SelEnd = new Point(-1, -1);

        public TerminalPane()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.Selectable, true);
            BackColor = Color.Black;
            ForeColor = Color.LightGray;
            Font = new Font(FontFamily.GenericMonospace, 9.75F);
        }

        /// <summary>The session the pane talks to; null while not connected.</summary>
        public TerminalConnection Connection { get; set; }

        /// <summary>Sends Enter as CR LF (Telnet) or CR (SSH).</summary>
        internal string NewLine = "\r";

        private Size CharSize = new Size(8, 16);

        /// <summary>Screen size in characters, from the pane's size (80 x 24 before it has one).</summary>
        public int Columns { get; private set; } = 80;
        public int Rows { get; private set; } = 24;

        protected override void OnFontChanged(EventArgs e)
        {
            Size s = TextRenderer.MeasureText("W", Font, Size.Empty, TextFormatFlags.NoPadding);
            CharSize = new Size(Math.Max(1, s.Width), Math.Max(1, s.Height));
            base.OnFontChanged(e);
        }

        protected override void OnResize(EventArgs e)
        {
            if (ClientSize.Width > 0 && ClientSize.Height > 0)
            {
                Columns = Math.Max(20, ClientSize.Width / CharSize.Width);
                Rows = Math.Max(5, ClientSize.Height / CharSize.Height);
            }
            base.OnResize(e);
        }

        public override string Text
        {
            get { lock (m_Lock) return string.Join(Environment.NewLine, m_Lines.ConvertAll(l => l.ToString().TrimEnd())); }
            set { }
        }

        #region Output

        /// <summary>Writes text from the host into the buffer (any thread).</summary>
        public void Write(string text)
        {
            lock (m_Lock)
            {
                foreach (char c in text)
                    Put(c);
            }
            try
            {
                if (IsHandleCreated && !IsDisposed)
                    BeginInvoke(new MethodInvoker(Invalidate));
            }
            catch (Exception) { }
        }

        private int ScreenTop { get { return Math.Max(0, m_Lines.Count - Rows); } }

        private void Put(char c)
        {
            if (m_EscState == 1)
            {
                m_EscState = c == '[' ? 2 : c == ']' ? 3 : (c == '(' || c == ')') ? 4 : 0;
                m_EscParams.Length = 0;
                return;
            }
            if (m_EscState == 2)
            {
                if (c >= '@' && c <= '~') { m_EscState = 0; Csi(c, m_EscParams.ToString()); }
                else m_EscParams.Append(c);
                return;
            }
            if (m_EscState == 3) { if (c == '\a' || c == '\\') m_EscState = 0; return; }
            if (m_EscState == 4) { m_EscState = 0; return; }
            switch (c)
            {
                case '\x1b': m_EscState = 1; return;
                case '\r': m_Col = 0; return;
                case '\n': LineFeed(); return;
                case '\b': if (m_Col > 0) m_Col--; return;
                case '\t': m_Col = Math.Min(Columns - 1, (m_Col / 8 + 1) * 8); return;
            }
            if (c < ' ') return;
            if (m_Col >= Columns) { m_Col = 0; LineFeed(); }
            StringBuilder line = m_Lines[m_Row];
            if (line.Length < m_Col) line.Append(' ', m_Col - line.Length);
            if (line.Length == m_Col) line.Append(c);
            else line[m_Col] = c;
            m_Col++;
        }

        private void LineFeed()
        {
            m_Row++;
            while (m_Lines.Count <= m_Row)
                m_Lines.Add(new StringBuilder());
        }

        private void Csi(char command, string parameters)
        {
            string[] parts = parameters.TrimStart('?').Split(';');
            int n = 0, m = 0;
            int.TryParse(parts[0], out n);
            if (parts.Length > 1) int.TryParse(parts[1], out m);
            StringBuilder line = m_Lines[m_Row];
            switch (command)
            {
                case 'A': m_Row = Math.Max(ScreenTop, m_Row - Math.Max(1, n)); break;
                case 'B': m_Row += Math.Max(1, n); while (m_Lines.Count <= m_Row) m_Lines.Add(new StringBuilder()); break;
                case 'C': m_Col += Math.Max(1, n); break;
                case 'D': m_Col = Math.Max(0, m_Col - Math.Max(1, n)); break;
                case 'H':
                case 'f':
                    int top = ScreenTop;
                    m_Row = top + Math.Max(1, n) - 1;
                    while (m_Lines.Count <= m_Row) m_Lines.Add(new StringBuilder());
                    m_Col = Math.Max(1, m) - 1;
                    break;
                case 'K':
                    if (n == 0 && line.Length > m_Col) line.Length = m_Col;
                    else if (n == 1) for (int i = 0; i <= m_Col && i < line.Length; i++) line[i] = ' ';
                    else if (n == 2) line.Length = 0;
                    break;
                case 'J':
                    if (n == 0) { if (line.Length > m_Col) line.Length = m_Col; m_Lines.RemoveRange(m_Row + 1, m_Lines.Count - m_Row - 1); }
                    else if (n == 2)
                    {
                        // the old screen scrolls up into the buffer; the cursor stays on the same screen row
                        int row = m_Row - ScreenTop;
                        for (int i = 0; i < Rows; i++) m_Lines.Add(new StringBuilder());
                        m_Row = ScreenTop + row;
                    }
                    break;
            }
        }

        #endregion

        #region Input

        /// <summary>Sends text to the host as if typed (paste).</summary>
        public void SendText(string text)
        {
            if (Connection == null || string.IsNullOrEmpty(text)) return;
            try
            {
                Connection.Write(Encoding.UTF8.GetBytes(text));
            }
            catch (Exception) { }
        }

        protected override bool IsInputKey(Keys keyData)
        {
            return true;
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            string sequence = null;
            switch (e.KeyCode)
            {
                case Keys.Up: sequence = "\x1b[A"; break;
                case Keys.Down: sequence = "\x1b[B"; break;
                case Keys.Right: sequence = "\x1b[C"; break;
                case Keys.Left: sequence = "\x1b[D"; break;
                case Keys.Home: sequence = "\x1b[1~"; break;
                case Keys.End: sequence = "\x1b[4~"; break;
                case Keys.Delete: sequence = "\x1b[3~"; break;
            }
            if (sequence != null)
            {
                SendText(sequence);
                e.Handled = true;
            }
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            char c = e.KeyChar;
            SendText(c == '\r' ? NewLine : c == '\b' ? "\x7f" : c.ToString());
            e.Handled = true;
        }

        #endregion

        #region Selection

        public string SelectedText
        {
            get
            {
                lock (m_Lock)
                {
                    if (m_SelStart.Y < 0) return string.Empty;
                    Point a = m_SelStart, b = m_SelEnd;
                    if (b.Y < a.Y || (b.Y == a.Y && b.X < a.X)) { Point t = a; a = b; b = t; }
                    StringBuilder sb = new StringBuilder();
                    for (int row = a.Y; row <= b.Y && row < m_Lines.Count; row++)
                    {
                        string line = m_Lines[row].ToString();
                        int from = row == a.Y ? Math.Min(a.X, line.Length) : 0;
                        int to = row == b.Y ? Math.Min(b.X, line.Length) : line.Length;
                        if (row > a.Y) sb.Append(Environment.NewLine);
                        if (to > from) sb.Append(line.Substring(from, to - from).TrimEnd());
                    }
                    return sb.ToString();
                }
            }
        }

        public void SelectAll()
        {
            lock (m_Lock)
            {
                m_SelStart = new Point(0, 0);
                m_SelEnd = new Point(m_Lines[m_Lines.Count - 1].Length, m_Lines.Count - 1);
            }
            Invalidate();
        }

        private int FirstVisibleLine { get { return Math.Max(0, m_Lines.Count - Rows); } }

        private Point CellAt(Point location)
        {
            Size cell = CharSize;
            return new Point(Math.Max(0, location.X / cell.Width), Math.Min(m_Lines.Count - 1, FirstVisibleLine + Math.Max(0, location.Y / cell.Height)));
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            Focus();
            if (e.Button == MouseButtons.Left)
            {
                lock (m_Lock) m_SelStart = m_SelEnd = CellAt(e.Location);
                Invalidate();
            }
            base.OnMouseDown(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left && m_SelStart.Y >= 0)
            {
                lock (m_Lock) m_SelEnd = CellAt(e.Location);
                Invalidate();
            }
            base.OnMouseMove(e);
        }

        #endregion

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Size cell = CharSize;
            lock (m_Lock)
            {
                int first = FirstVisibleLine;
                Point a = m_SelStart, b = m_SelEnd;
                if (b.Y < a.Y || (b.Y == a.Y && b.X < a.X)) { Point t = a; a = b; b = t; }
                for (int row = first; row < m_Lines.Count; row++)
                {
                    int y = (row - first) * cell.Height;
                    if (a.Y >= 0 && row >= a.Y && row <= b.Y && a != b)
                    {
                        int from = row == a.Y ? a.X : 0, to = row == b.Y ? b.X : Columns;
                        using (Brush brush = new SolidBrush(SystemColors.Highlight))
                            e.Graphics.FillRectangle(brush, from * cell.Width, y, (to - from) * cell.Width, cell.Height);
                    }
                    TextRenderer.DrawText(e.Graphics, m_Lines[row].ToString(), Font, new Point(0, y), ForeColor, TextFormatFlags.NoPadding | TextFormatFlags.NoPrefix);
                }
                if (Connection != null)
                    using (Brush cursor = new SolidBrush(ForeColor))
                        e.Graphics.FillRectangle(cursor, m_Col * cell.Width, (m_Row - first) * cell.Height + cell.Height - 2, cell.Width, 2);
            }
        }
    }
}
