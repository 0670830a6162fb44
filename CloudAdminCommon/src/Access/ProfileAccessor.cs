using System;
using System.IO;
using System.Xml.Serialization;
using CloudAdminCommon.DataObjects;

namespace CloudAdminCommon.Access
{
    /// <summary>
    /// The per-user profile file, read on first use. Changes to Profile are kept in memory until
    /// SaveProfile writes them.
    /// </summary>
    public static class ProfileAccessor
    {
        private static string m_ProfileFilePath = string.Empty;
        private static Profile m_Profile;

        /// <summary>
        /// "Profile.xml" in the user folder unless set (/ProfileFile, portable mode); setting it
        /// makes the next read load the profile from the new file.
        /// </summary>
        public static string ProfileFilePath
        {
            get
            {
                if (string.IsNullOrEmpty(m_ProfileFilePath))
                    return Path.Combine(ProgramName.UserFolder, "Profile.xml");
                return m_ProfileFilePath;
            }
            set
            {
                m_ProfileFilePath = value;
                m_Profile = null;
            }
        }

        /// <summary>
        /// A missing or unreadable profile file gives a profile with default values.
        /// </summary>
        public static Profile Profile
        {
            get
            {
                if (m_Profile == null)
                {
                    try
                    {
                        using (FileStream stream = new FileStream(ProfileFilePath, FileMode.Open, FileAccess.Read))
                            m_Profile = (Profile)new XmlSerializer(typeof(Profile)).Deserialize(stream);
                    }
                    catch (Exception)
                    {
                        m_Profile = new Profile();
                    }
                }
                return m_Profile;
            }
        }

        public static void SaveProfile()
        {
            string path = Path.GetFullPath(ProfileFilePath);
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            using (FileStream stream = new FileStream(path, FileMode.Create, FileAccess.Write))
                new XmlSerializer(typeof(Profile)).Serialize(stream, Profile);
        }
    }
}
