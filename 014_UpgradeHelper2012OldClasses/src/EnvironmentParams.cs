using System;
using System.Data;

namespace UpgradeHelper2012.OldClasses
{
	/// <summary>
	/// Represents the envioronment parameters
	/// </summary>
	public class EnvironmentParams : IComparable
	{
		#region Properties

        
        private EnvironmentProtection m_ProtectionMode = EnvironmentProtection.WindowsSID;
        public EnvironmentProtection ProtectionMode
        {
            get { return m_ProtectionMode; }
            set { m_ProtectionMode = value; }
        }

		
		private string m_EnvironmentName;
		/// <summary>
		/// Returns or sets environment name
		/// </summary>
		public string EnvironmentName
		{
			get{return m_EnvironmentName;}
			set{m_EnvironmentName = value;}
		}

        public string EnvironmentDisplayName
        {
            get
            {
                if (m_Type == EnvironmentType.Database)
                {
                    return "Database: " + m_EnvironmentName;
                }
                else
                {
                    return "File: " +m_EnvironmentName;
                }
            }
        }

		
		private string m_SQLServer;
        /// <summary>
        /// Returns or sets SQL Server
        /// </summary>
        public string SQLServer
        {
            get{return m_SQLServer;}
            set{m_SQLServer  = value;}
        }

        private string m_Database;
        /// <summary>
        /// Returns or sets database name
        /// </summary>
        public string Database
        {
            get { return m_Database; }
            set { m_Database = value; }
        }

        private string m_User;
        /// <summary>
        /// Returns or sets remote user
        /// </summary>
        public string User
        {
            get { return m_User; }
            set { m_User = value; }
        }

        private string m_Password;

        /// <summary>
        /// Returns or sets password
        /// </summary>
        public string Password
        {
            get { return m_Password; }
            set { m_Password = value; }
        }

        /// <summary>
        /// Gets the Connection String password part as base64 string
        /// </summary>
        public string PasswordBase64
        {
            get
            {
                string psw = prileno.vSIT.vSecureIT.Decrypt(this.m_Password);
                return Convert.ToBase64String(System.Text.Encoding.Default.GetBytes(psw));
            }
        }

        private bool m_Integrated;

        /// <summary>
        /// Returns true if using integrated authentication
        /// </summary>
        public bool Integrated
        {
            get { return m_Integrated; }
            set { m_Integrated = value; }
        }

        private string m_ConnectionString;

        /// <summary>
        /// Returns or sets complete connection string
        /// </summary>
        public string ConnectionString
        {
            get { return m_ConnectionString; }
            set { m_ConnectionString = value; }
        }

        /// <summary>
        /// returns the connection string without the database init
        /// </summary>
        public string ConnectionStringWithoutDatabase
        {
            get
            {
                string csTemp = ConnectionString;
                int start = csTemp.ToLower().IndexOf("database=");
                if (start < 0)
                {
                    return csTemp;
                }
                int lenght = csTemp.IndexOf(";", start) - start;
                if (lenght < 0)
                {
                    return csTemp.Remove(start);
                }
                else
                {
                    return csTemp.Remove(start, lenght);
                }
            }
        }

        private EnvironmentType m_Type;

        /// <summary>
        /// Returns or sets environment type
        /// </summary>
        public EnvironmentType Type
        {
            get { return m_Type; }
            set { m_Type = value; }
        }
		
		private bool m_UseForAll;
		/// <summary>
		/// If true sets this environments settings as 'the' environment used for remote sync.
		/// </summary>
		public bool UseForAll
		{
			get{return m_UseForAll;}
			set{m_UseForAll = value;}
		}
        #endregion

		#region Methods

        /// <summary>
        /// Parses a connection string into the main members
        /// </summary>
        /// <param name="connectionString">Connection String</param>
        public void GetPropertiesFromConnectionString(string connectionString)
        {
            string[] bits = connectionString.Split(';');
            Integrated = false;
            foreach (string item in bits)
            {
                string[] prop = item.Split(new char[] { '=' }, 2);
                if (prop.Length == 2)
                {
                    switch (prop[0].Trim().ToUpper())
                    {
                        case "SERVER":
                            SQLServer = prop[1];
                            break;
                        case "UID":
                        case "USERID":
                        case "USER ID":
                            User = prop[1];
                            break;
                        case "PWD":
                        case "PASSWORD":
                            Password = prop[1];
                            break;
                        case "DATABASE":
                            Database = prop[1];
                            break;
                        case "INTEGRATED SECURITY":
                        case "TRUSTED_CONNECTION":
                            Integrated = GetDbProvider.IsIntegratedSecurityEnabled(item);
                                break;
                    }
                    
                }
            }
        }

		public int CompareTo(Object obj)
		{	
			EnvironmentParams other = obj as EnvironmentParams;

			return this.EnvironmentName.CompareTo(other.EnvironmentName);
 		}

		public override int GetHashCode()
		{
			return base.GetHashCode();
		}
        #endregion
	}
}
