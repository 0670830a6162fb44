using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Windows.Forms;
using DevComponents.DotNetBar.Controls;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// Grid helpers for the dock controls.
    /// </summary>
    public static class DataGridViewXHelper
    {
        /// <summary>
        /// Asks for a file name (with the given file dialog filter) and writes the visible columns and
        /// rows of the grid, as shown, to a semicolon separated file. Nothing is written when the dialog
        /// is cancelled.
        /// </summary>
        public static void ExportDataGrid(DataGridViewX grid, string filter)
        {
            using (SaveFileDialog dialog = new SaveFileDialog())
            {
                dialog.Filter = filter;
                dialog.RestoreDirectory = true;
                if (dialog.ShowDialog(grid.FindForm()) != DialogResult.OK || dialog.FileName.Length == 0)
                    return;
                File.WriteAllText(dialog.FileName, ToCsv(grid), Encoding.UTF8);
            }
        }

        private static string ToCsv(DataGridView grid)
        {
            List<DataGridViewColumn> columns = new List<DataGridViewColumn>();
            foreach (DataGridViewColumn column in grid.Columns)
            {
                if (column.Visible)
                    columns.Add(column);
            }
            columns.Sort((a, b) => a.DisplayIndex.CompareTo(b.DisplayIndex));

            StringBuilder text = new StringBuilder();
            List<string> values = new List<string>();
            foreach (DataGridViewColumn column in columns)
                values.Add(Field(column.HeaderText));
            text.AppendLine(string.Join(";", values.ToArray()));
            foreach (DataGridViewRow row in grid.Rows)
            {
                if (row.IsNewRow || !row.Visible)
                    continue;
                values.Clear();
                foreach (DataGridViewColumn column in columns)
                    values.Add(Field(Convert.ToString(row.Cells[column.Index].FormattedValue)));
                text.AppendLine(string.Join(";", values.ToArray()));
            }
            return text.ToString();
        }

        // a field holding the separator, a quote or a line break is quoted
        private static string Field(string value)
        {
            if (value == null)
                return string.Empty;
            if (value.IndexOfAny(new char[] { ';', '"', '\r', '\n' }) < 0)
                return value;
            return "\"" + value.Replace("\"", "\"\"") + "\"";
        }
    }
}
