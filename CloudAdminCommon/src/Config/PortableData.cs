using System;
using System.Collections.Generic;
using System.IO;

namespace CloudAdminCommon.Config
{
    /// <summary>
    /// Settings of a portable installation: a file "Portable.ini" beside the program whose
    /// existence switches the program to portable mode. Each line is "Key=Value" (keys
    /// ProfileFile, SettingsFile, DCS, EncryptionMode). A relative path given for a key ending in
    /// "File" is taken relative to the program's folder, so the installation can move.
    /// </summary>
    public class PortableData
    {
        public const string FileName = "Portable.ini";

        private readonly Dictionary<string, string> m_Values = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        /// <param name="readValues">Reads the file at once when it exists.</param>
        public PortableData(bool readValues)
        {
            if (readValues && File.Exists(PortableFileName))
            {
                foreach (string line in File.ReadAllLines(PortableFileName))
                {
                    int pos = line.IndexOf('=');
                    if (pos > 0)
                        m_Values[line.Substring(0, pos).Trim()] = line.Substring(pos + 1).Trim();
                }
            }
        }

        public string PortableFileName
        {
            get { return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, FileName); }
        }

        /// <summary>
        /// The value of the key, or an empty string when the file does not name it.
        /// </summary>
        public string GetValueAsString(string key)
        {
            string value;
            if (!m_Values.TryGetValue(key, out value) || value.Length == 0)
                return string.Empty;
            if (key.EndsWith("File", StringComparison.OrdinalIgnoreCase) && !Path.IsPathRooted(value))
                value = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, value));
            return value;
        }
    }
}
