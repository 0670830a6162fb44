using System;
using System.Collections.Generic;
using System.IO;
using DevComponents.DotNetBar.Controls;
using Microsoft.Win32;
using PlugInSSHTelnet.Properties;

namespace PlugInSSHTelnet.Helper
{
    /// <summary>
    /// An entry of the PuTTY session combo: the session's name (Value) and its text.
    /// </summary>
    public class PuttySessionComboItem
    {
        public PuttySessionComboItem(string text, string value)
        {
            Text = text;
            Value = value;
        }

        public string Text { get; set; }
        public string Value { get; set; }

        public override string ToString()
        {
            return Text;
        }
    }

    /// <summary>
    /// Fills the PuTTY session combo with the sessions PuTTY has saved (in the registry on Windows,
    /// as files under ~/.putty/sessions elsewhere), after a first "&lt;None&gt;" entry.
    /// </summary>
    public static class PuttyHelper
    {
        public static void FillPuTTYSessionCombo(ComboBoxEx combo)
        {
            combo.Items.Clear();
            combo.DisplayMember = "Text";
            combo.Items.Add(new PuttySessionComboItem(Resources.ComboBox_None_Text, string.Empty));
            foreach (string session in GetSessions())
                combo.Items.Add(new PuttySessionComboItem(Uri.UnescapeDataString(session), session));
            combo.SelectedIndex = 0;
        }

        /// <summary>Selects the session of that name, else "&lt;None&gt;".</summary>
        public static void SelectPuttySessionItem(ComboBoxEx combo, string session)
        {
            combo.SelectedIndex = 0;
            foreach (PuttySessionComboItem item in combo.Items)
            {
                if (item.Value == session)
                    combo.SelectedItem = item;
            }
        }

        private static List<string> GetSessions()
        {
            List<string> sessions = new List<string>();
            try
            {
                if (Environment.OSVersion.Platform == PlatformID.Win32NT)
                {
                    using (RegistryKey key = Registry.CurrentUser.OpenSubKey(@"Software\SimonTatham\PuTTY\Sessions"))
                    {
                        if (key != null) sessions.AddRange(key.GetSubKeyNames());
                    }
                }
                else
                {
                    string folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), ".putty/sessions");
                    if (Directory.Exists(folder))
                        foreach (string file in Directory.GetFiles(folder))
                            sessions.Add(Path.GetFileName(file));
                }
            }
            catch (Exception)
            {
                // no readable session list: only "<None>"
            }
            sessions.Sort(StringComparer.OrdinalIgnoreCase);
            return sessions;
        }
    }
}
