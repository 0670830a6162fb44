using System;
using System.Runtime.InteropServices;
using System.Collections.Generic;

namespace UpgradeHelper2012.OldClasses
{
    
    
	// *****************************
	//
	// This module defines all 
	// connection specific settings
	//
	// *****************************

	/// <summary>
	/// Represents the basic connection parameter set
	/// </summary>
	[Serializable()]public class ConnectionParams : ICloneable, IComparable
	{       
	
	/// <summary>
	/// The default set of params
	/// </summary>
	private static ConnectionParams defaultParams;
	
	/// <summary>
	/// Unique Db ID for the connection, -1 if not saved yet
	/// </summary>
	public int Id = -1;
	
	/// <summary>
	/// Id of the parent connection
	/// </summary>
	public int ParentId;
	
	/// <summary>
	/// Id of the monitor
	/// </summary>
	private int m_MonitorId = -1;

     #region Tooltip

	public static string GetConnectionToolTip(ConnectionGeneralParams param)
	{
        return String.Empty;

    }

	#endregion
   
	/// <summary>
	/// Credentials
	/// </summary>
	private CredentialsParams m_Credentials;
	
     #region Properties
        public CredentialsParams Credentials
		{
			get{return m_Credentials;}
			set{m_Credentials = value;}
		}
		
		public int MonitorId
		{
			get{return m_MonitorId;}
			set{m_MonitorId = value;}
		}
		
		private ConnectionPlace m_ConnPlace;
		public ConnectionPlace ConnPlace
		{
			get{return m_ConnPlace;}
			set{m_ConnPlace = value;}
		}
		
		private ConnectionProtocol m_ConnProtocol;
		public ConnectionProtocol ConnProtocol
		{
			get{return m_ConnProtocol;}
			set{m_ConnProtocol = value;}
		}

		private bool m_QuickConnect;
        public bool QuickConnect
        {
            get { return m_QuickConnect; }
            set { m_QuickConnect = value; }
        }

		private string m_QuickConnectPort = string.Empty;
		public string QuickConnectPort
		{
			get{return m_QuickConnectPort;}
			set{m_QuickConnectPort = value;}
        }

        private Guid m_TabId;
        /// <summary>
        /// Guid for Tab
        /// </summary>
        public Guid TabId
        {
            get { return m_TabId; }
            set { m_TabId = value; }
        }

     #endregion
        
     #region Security
        private List<SecurityGroupAssignments> m_SecurityParams = new List<SecurityGroupAssignments>();
       
        public List<SecurityGroupAssignments> SecurityParams
        {
            get { return m_SecurityParams; }
            set { m_SecurityParams = value; }
        }
     #endregion

     #region Port
        
        /// <summary>
		/// Returns the port number used either for Quick Connect or the selected protocol
		/// </summary>
		public int Port
		{
			get
			{
                switch (m_ConnProtocol)
				{
                    case ConnectionProtocol.RDP:
						return int.Parse(m_RDPParams.Port);

					case ConnectionProtocol.ICA:
						return int.Parse(m_ICAParams.Port);

					case ConnectionProtocol.VNC:
						return int.Parse(m_VNCParams.Port);

					case ConnectionProtocol.SSH:
						return int.Parse(m_SSHParams.Port);

					case ConnectionProtocol.Telnet:
						return int.Parse(m_TelnetParams.Port);

					case ConnectionProtocol.HTTP:
						return 0;

					case ConnectionProtocol.ExtApp:
						return m_ExtAppParams.Port;

					default:
						return 0;
				}
			}
			set
			{
                switch (m_ConnProtocol)
				{
                    case ConnectionProtocol.RDP:
						m_RDPParams.Port = value.ToString();
						break;

					case ConnectionProtocol.ICA:
						m_ICAParams.Port = value.ToString();
						break;

					case ConnectionProtocol.VNC:
						m_VNCParams.Port = value.ToString();
						break;
			    
					case ConnectionProtocol.SSH:
						m_SSHParams.Port = value.ToString();
						break;
			    
					case ConnectionProtocol.Telnet:
						m_TelnetParams.Port = value.ToString();
						break;

                    case ConnectionProtocol.ExtApp:
                        m_ExtAppParams.Port = value;
                        break;
				}
			}
		}
        #endregion

     #region Property declarations

		private ConnectionGeneralParams m_GeneralParams = new ConnectionGeneralParams();
		public ConnectionGeneralParams GeneralParams
		{
			get{return m_GeneralParams;}
			set{m_GeneralParams = value;}
		}
		
		private ConnectionCredentialsParams m_CredentialsParams = new ConnectionCredentialsParams();
		public ConnectionCredentialsParams CredentialsParams
		{
			get{return m_CredentialsParams;}
			set{m_CredentialsParams = value;}
		}
		
		private ConnectionRDPParams m_RDPParams = new ConnectionRDPParams();
		public ConnectionRDPParams RDPParams
		{
			get{return m_RDPParams;}
			set{m_RDPParams = value;}
		}
        
		private ConnectionRDPAdvancedParams m_RDPAdvancedParams = new ConnectionRDPAdvancedParams();
		public ConnectionRDPAdvancedParams RDPAdvancedParams
		{
			get{return m_RDPAdvancedParams;}
			set{m_RDPAdvancedParams = value;}
		}

		private ConnectionICAParams m_ICAParams = new ConnectionICAParams();
		public ConnectionICAParams ICAParams
		{
			get{return m_ICAParams;}
			set{m_ICAParams = value;}
		}

		private ConnectionVNCParams m_VNCParams = new ConnectionVNCParams();
		public ConnectionVNCParams VNCParams
		{
			get{return m_VNCParams;}
			set{m_VNCParams = value;}
		}

		private ConnectionSSHParams m_SSHParams = new ConnectionSSHParams();
		public ConnectionSSHParams SSHParams
		{
			get{return m_SSHParams;}
			set{m_SSHParams = value;}
		}

		private ConnectionTelnetParams m_TelnetParams = new ConnectionTelnetParams();
		public ConnectionTelnetParams TelnetParams
		{
			get{return m_TelnetParams;}
			set{m_TelnetParams = value;}
		}

		private ConnectionHttpParams m_HttpParams = new ConnectionHttpParams();
		public ConnectionHttpParams HttpParams
		{
			get{return m_HttpParams;}
			set{m_HttpParams = value;}
		}

		private ConnectionExtAppParams m_ExtAppParams = new ConnectionExtAppParams();
		public ConnectionExtAppParams ExtAppParams
		{
			get{return m_ExtAppParams;}
			set{m_ExtAppParams = value;}
		}

		#endregion

    #region Additional params

		public bool DoNotSetLocation;
		public bool StartDelayed;
        public DateTime LastUpdate;
        public string LastUpdateBy = "";
        public int OrderNum;
        public bool SortAlpha;

    #endregion

		#region Static actions
		
		/// <summary>
		/// Initializes the class and sets the default parameters
		/// </summary>
		/// <param name="storeProvider">Store provider that serves connections</param>
		public static void Initialize(IStoreProvider storeProvider)
		{
            storeProvider.OpenConnection();
            defaultParams = storeProvider.GetDefaultConnection();
            storeProvider.CloseConnection();
			
		    //if no defaults exist then create a blank set
            if (defaultParams == null)
			{
				defaultParams = new ConnectionParams();
			}
		}
		
		/// <summary>
		/// Clones a set of connection params
		/// </summary>
		/// <param name="sourceParams">Source set of params</param>
		public ConnectionParams(ConnectionParams sourceParams)
		{
			if (sourceParams != null)
			{
				//deep-copy all the required stuff
				
				//general
				m_GeneralParams.ExternalIdent = sourceParams.GeneralParams.ExternalIdent;
				m_GeneralParams.ConnectionName = sourceParams.GeneralParams.ConnectionName;
				m_GeneralParams.ServerName = sourceParams.GeneralParams.ServerName;
				m_GeneralParams.MACAddress = sourceParams.GeneralParams.MACAddress;
                m_GeneralParams.MgmtBoardUrl = sourceParams.GeneralParams.MgmtBoardUrl;
				m_GeneralParams.Description = sourceParams.GeneralParams.Description;
				m_GeneralParams.PreExtAppId = sourceParams.GeneralParams.PreExtAppId;
				m_GeneralParams.PostExtAppId = sourceParams.GeneralParams.PostExtAppId;
				m_GeneralParams.Monitor = sourceParams.GeneralParams.Monitor;
                m_GeneralParams.TabColorStyle = sourceParams.GeneralParams.TabColorStyle;
				m_GeneralParams.TabColor = sourceParams.GeneralParams.TabColor;
				m_GeneralParams.ConnectionPlace = sourceParams.GeneralParams.ConnectionPlace;
				m_GeneralParams.AutoSize = sourceParams.GeneralParams.AutoSize;
				m_GeneralParams.ResolutionX = sourceParams.GeneralParams.ResolutionX;
				m_GeneralParams.ResolutionY = sourceParams.GeneralParams.ResolutionY;
                m_GeneralParams.DefaultProtocol = sourceParams.GeneralParams.DefaultProtocol;
				m_GeneralParams.IconId = sourceParams.GeneralParams.IconId;
				
				//credentials
                m_CredentialsParams.CredentialsUsage = sourceParams.CredentialsParams.CredentialsUsage;
                m_CredentialsParams.DefaultCredId = sourceParams.CredentialsParams.DefaultCredId;
                m_CredentialsParams.CredentialsId = sourceParams.CredentialsParams.CredentialsId;
				
				//RDP
				m_RDPParams.Port=sourceParams.RDPParams.Port;
				m_RDPParams.Console=sourceParams.RDPParams.Console;
				m_RDPParams.ClipBoard=sourceParams.RDPParams.ClipBoard;
				m_RDPParams.Printer=sourceParams.RDPParams.Printer;
				m_RDPParams.Serial=sourceParams.RDPParams.Serial;
				m_RDPParams.LocalDrives=sourceParams.RDPParams.LocalDrives;
				m_RDPParams.PlugAndPlayDevices=sourceParams.RDPParams.PlugAndPlayDevices;
				m_RDPParams.SmartCard=sourceParams.RDPParams.SmartCard;
				m_RDPParams.EnableFontSmoothing=sourceParams.RDPParams.EnableFontSmoothing;
				m_RDPParams.EnableDesktopComposition=sourceParams.RDPParams.EnableDesktopComposition;
				m_RDPParams.DesktopBackground=sourceParams.RDPParams.DesktopBackground;
				m_RDPParams.WindowDrag=sourceParams.RDPParams.WindowDrag;
				m_RDPParams.Themes=sourceParams.RDPParams.Themes;
				m_RDPParams.BitmapCaching=sourceParams.RDPParams.BitmapCaching;
				m_RDPParams.SmartSizing=sourceParams.RDPParams.SmartSizing;
				m_RDPParams.DisplayConnectionBar=sourceParams.RDPParams.DisplayConnectionBar;
				m_RDPParams.ReconnectIfDropped=sourceParams.RDPParams.ReconnectIfDropped;
                m_RDPParams.DirectX = sourceParams.RDPParams.DirectX;
                m_RDPParams.RemoteAudioPlayback = sourceParams.RDPParams.RemoteAudioPlayback;
                m_RDPParams.RemoteAudioRecording = sourceParams.RDPParams.RemoteAudioRecording;
				m_RDPParams.KeyboardMode=sourceParams.RDPParams.KeyboardMode;
				m_RDPParams.ColorDepth=sourceParams.RDPParams.ColorDepth;
				
				//RDP advanced
				m_RDPAdvancedParams.TSGUsageMethod=sourceParams.RDPAdvancedParams.TSGUsageMethod;
                m_RDPAdvancedParams.TSGServerName = sourceParams.RDPAdvancedParams.TSGServerName;
				m_RDPAdvancedParams.TSGBypass=sourceParams.RDPAdvancedParams.TSGBypass;
                m_RDPAdvancedParams.TSGCredentialsId = sourceParams.RDPAdvancedParams.TSGCredentialsId;
				m_RDPAdvancedParams.AuthenticationLevel=sourceParams.RDPAdvancedParams.AuthenticationLevel;
				m_RDPAdvancedParams.UseStartProgram=sourceParams.RDPAdvancedParams.UseStartProgram;
				m_RDPAdvancedParams.StartProgram=sourceParams.RDPAdvancedParams.StartProgram;
				m_RDPAdvancedParams.WorkDir=sourceParams.RDPAdvancedParams.WorkDir;

               //ICA
                m_ICAParams.Port = sourceParams.ICAParams.Port;
                m_ICAParams.Encryption = sourceParams.ICAParams.Encryption;
                m_ICAParams.LocalDrives = sourceParams.ICAParams.LocalDrives;
                m_ICAParams.Printer = sourceParams.ICAParams.Printer;
                m_ICAParams.LPTPort = sourceParams.ICAParams.LPTPort;
                m_ICAParams.COMPort = sourceParams.ICAParams.COMPort;
                m_ICAParams.Compression = sourceParams.ICAParams.Compression;
                m_ICAParams.BitmapCaching = sourceParams.ICAParams.BitmapCaching;
                m_ICAParams.Queue = sourceParams.ICAParams.Queue;
                m_ICAParams.SessionReliability = sourceParams.ICAParams.SessionReliability;
                m_ICAParams.SmartSizing = sourceParams.ICAParams.SmartSizing;
                m_ICAParams.RemoteAudio = sourceParams.ICAParams.RemoteAudio;
                m_ICAParams.ColorDepth = sourceParams.ICAParams.ColorDepth;

                //VNC
                m_VNCParams.Port = sourceParams.VNCParams.Port;
                m_VNCParams.Authentication = sourceParams.VNCParams.Authentication;
                m_VNCParams.Encoding = sourceParams.VNCParams.Encoding;
                m_VNCParams.CopyRect = sourceParams.VNCParams.CopyRect;
                m_VNCParams.SharedConnection = sourceParams.VNCParams.SharedConnection;
                m_VNCParams.ViewOnly = sourceParams.VNCParams.ViewOnly;
                m_VNCParams.Cursor = sourceParams.VNCParams.Cursor;
                m_VNCParams.CursorShape = sourceParams.VNCParams.CursorShape;
                m_VNCParams.AutoSizeMode = sourceParams.VNCParams.AutoSizeMode;
                m_VNCParams.CustomCompression = sourceParams.VNCParams.CustomCompression;
                m_VNCParams.CustomCompressionValue = sourceParams.VNCParams.CustomCompressionValue;
                m_VNCParams.JPEGCompression = sourceParams.VNCParams.JPEGCompression;
                m_VNCParams.JPEGCompressionValue = sourceParams.VNCParams.JPEGCompressionValue;
                m_VNCParams.Enable8BitColor = sourceParams.VNCParams.Enable8BitColor;
                m_VNCParams.Emulate3Button = sourceParams.VNCParams.Emulate3Button;
                m_VNCParams.SwapButtons = sourceParams.VNCParams.SwapButtons;
                m_VNCParams.Clipboard = sourceParams.VNCParams.Clipboard;
                m_VNCParams.ProxyType = sourceParams.VNCParams.ProxyType;
                m_VNCParams.ProxyIP = sourceParams.VNCParams.ProxyIP;
                m_VNCParams.ProxyPort = sourceParams.VNCParams.ProxyPort;
                m_VNCParams.ProxyCredentialsId = sourceParams.VNCParams.ProxyCredentialsId;
                m_VNCParams.DSMKeyStorage = sourceParams.VNCParams.DSMKeyStorage;
                m_VNCParams.DSMKeyPath = sourceParams.VNCParams.DSMKeyPath;
                m_VNCParams.DSMKeyHex = sourceParams.VNCParams.DSMKeyHex;

                //SSH
                m_SSHParams.PuTTYSession = sourceParams.SSHParams.PuTTYSession;
                m_SSHParams.Port = sourceParams.SSHParams.Port;
                m_SSHParams.Compression = sourceParams.SSHParams.Compression;

                //Telnet
                m_TelnetParams.PuTTYSession = sourceParams.TelnetParams.PuTTYSession;
                m_TelnetParams.Port = sourceParams.TelnetParams.Port;

                //ExtApp
                m_ExtAppParams.ExternalAppId = sourceParams.ExtAppParams.ExternalAppId;
                m_ExtAppParams.Port = sourceParams.ExtAppParams.Port;

                //security
                if (sourceParams.SecurityParams != null)
                {
                    m_SecurityParams = new List<SecurityGroupAssignments>();
                    foreach (SecurityGroupAssignments item in sourceParams.SecurityParams)
                    {
                        this.m_SecurityParams.Add((SecurityGroupAssignments)item.Clone());
                    }

                }
			}
			
		}
		
		/// <summary>
		/// Initializes a new instance of ConnectionParams
		/// </summary>
		public ConnectionParams() : this(defaultParams)
		{
			
		}

		/// <summary>
		/// Sets the default connection parameters for new connections
		/// </summary>
		/// <param name="connParams">New defaults</param>
		public static void SetDefaults(ConnectionParams connParams)
		{
			defaultParams = connParams;
		}

		#endregion

		#region Methods (Equals, GetHashCode, CompareTo, Clone)
		
		/// <summary>
		/// True if the two objects equal each other
		/// </summary>
		/// <param name="obj">Object to compare</param>
		/// <returns>True if objects are the same, false otherwise</returns>
		public override bool Equals(object obj)
		{
			if (!(obj is ConnectionParams))
			{
				return false;
			}
			else
			{
				foreach (System.Reflection.FieldInfo fi in typeof(ConnectionParams).GetFields())
				{
					if (fi.Name != "SecurityParams")
					{
						if (!fi.GetValue(this).Equals(fi.GetValue(obj)))
						{
							return false;
						}
					}
				}
				
				ConnectionParams newParams = (ConnectionParams)obj;
				
				if (!newParams.GeneralParams.Equals(GeneralParams))
				{
					return false;
				}

				if (!newParams.CredentialsParams.Equals(CredentialsParams))
				{
					return false;
				}

				if (!newParams.RDPParams.Equals(RDPParams))
				{
					return false;
				}

				if (!newParams.RDPAdvancedParams.Equals(RDPAdvancedParams))
				{
					return false;
				}

				if (!newParams.ICAParams.Equals(ICAParams))
				{
					return false;
				}

				if (!newParams.VNCParams.Equals(VNCParams))
				{
					return false;
				}

				if (!newParams.SSHParams.Equals(SSHParams))
				{
					return false;
				}

				if (!newParams.TelnetParams.Equals(TelnetParams))
				{
					return false;
				}

				if (!newParams.HttpParams.Equals(HttpParams))
				{
					return false;
				}

				if (!newParams.ExtAppParams.Equals(ExtAppParams))
				{
					return false;
				}

                if (!SecurityParamHelper.Equals(SecurityParams, ((ConnectionParams)obj).SecurityParams))
                {
                    return false;
                }

				//everything checks out
				return true;
			}
		}

		/// <summary>
		/// Gets a hash code for the connection parameters
		/// </summary>
		/// <returns>A hash code for the set</returns>
		public override int GetHashCode()
		{
			return Id.GetHashCode();
        }

        /// <summary>
        /// Compares two conenctions using their names or their order numbers as the sort key
        /// </summary>
        /// <param name="obj">Object to compare</param>
        /// <returns>greater than 0  if the current connection is greater than obj
        ///          0               if the two connections are the same
        ///          less than 0     if the current connection is less than obj</returns>
        public int CompareTo(object obj)
        {
            if (SortAlpha)
                return this.GeneralParams.ConnectionName.CompareTo(((ConnectionParams)obj).GeneralParams.ConnectionName);
            else
                return this.OrderNum.CompareTo(((ConnectionParams)obj).OrderNum);
        }

		/// <summary>
		/// Clones the current parameter set
		/// </summary>
		/// <returns>Clone of the set</returns>
		public object Clone()
		{
			//deep-copy all classes that may not have cloning operators defined 

            ConnectionParams cp = (ConnectionParams)this.MemberwiseClone();

            cp.ExtAppParams = (ConnectionExtAppParams)this.ExtAppParams.Clone();
            cp.GeneralParams = (ConnectionGeneralParams)this.GeneralParams.Clone();
            cp.HttpParams = (ConnectionHttpParams)this.HttpParams.Clone();
            cp.ICAParams = (ConnectionICAParams)this.ICAParams.Clone();
            cp.VNCParams = (ConnectionVNCParams)this.VNCParams.Clone();
            cp.RDPAdvancedParams = (ConnectionRDPAdvancedParams)this.RDPAdvancedParams.Clone();
            cp.RDPParams = (ConnectionRDPParams)this.RDPParams.Clone();
            cp.CredentialsParams = (ConnectionCredentialsParams)this.CredentialsParams.Clone();
            cp.SSHParams = (ConnectionSSHParams)this.SSHParams.Clone();
            cp.TelnetParams = (ConnectionTelnetParams)this.TelnetParams.Clone();

            //security params
            if (SecurityParams != null)
            {
                cp.SecurityParams = new List<SecurityGroupAssignments>();
                foreach (SecurityGroupAssignments item in this.SecurityParams)
                {
                    cp.SecurityParams.Add((SecurityGroupAssignments)item.Clone());
                }
            }
            
			return cp;
		}
		#endregion
	}
}
