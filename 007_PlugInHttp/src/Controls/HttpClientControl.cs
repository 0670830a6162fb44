/*
 * Hosts a web page for one connection inside a WinForms control, choosing at the first Connect
 * between an embedded Internet Explorer WebBrowser and a GeckoFx browser, and then sending every
 * navigation, history and refresh call to whichever one UsedBrowser records. Connect stores the
 * connection and credential parameters and calls GoHome, which gives the credentials to the chosen
 * engine and navigates to the configured address. Page-complete events raise OnConnected once and
 * update the toolbar and context-menu items this control lends to the host, while window-close
 * notifications raise OnDisconnected. When a page opens a new window, the control builds a fresh
 * HTTP connection through the connection manager, connects its client control and keeps it in a
 * list so Disconnect closes it as well.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using vSecureIT2 = prileno.vSIT2.vSecureIT2;

using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Access;
using CloudAdminCommon.Helper;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Dialogs;
using CloudAdminCommon.Interfaces;
using CloudAdminResources;

using PlugInHttp.DataObjects;
using PlugInHttp.Helper;
using CloudAdminCommon.Access;
using Gecko;
using Gecko.Events;
using System.Runtime.InteropServices;


namespace PlugInHttp.Controls
{
    /// <summary>
    /// Class for HTTP-Control.
    /// </summary>
    public partial class HttpClientControl : UserControl, IClientControl
    {
        /* ****************************************************************************** */
        #region Klass 'ExtendedWebBrowser'

        public class ExtendedWebBrowser : System.Windows.Forms.WebBrowser
        {
            /// <summary>
            /// Windows message ids compared against in WndProc below; WM_DESTROY is matched against
            /// the WParam of a WM_PARENTNOTIFY, not received as a message of its own.
            /// </summary>
            const int WM_PARENTNOTIFY = 0x0210;			// and after some cases we need to respond to this one
            const int WM_DESTROY = 0x0002;				// for this case it is enough

            /// <summary>
            /// Event if the window is closed by the remote server.
            /// </summary>
            public event EventHandler WindowClosed;

            // Create overrides
            protected override void WndProc(ref System.Windows.Forms.Message m)
            {
                // intercept messages
                switch (m.Msg)
                {
                    // Only WM_PARENTNOTIFY is intercepted; every other message takes the default
                    // branch to the normal WebBrowser processing.
                    case WM_PARENTNOTIFY:		// child window notification
                        if (!DesignMode)		// don't do window handling at design time
                            switch (m.WParam.ToInt32())		// analyze WParam
                            {
                                // Matches only when the whole WParam value equals WM_DESTROY, and
                                // then raises WindowClosed, which HttpClientControl wires to
                                // browser_WindowClosed and so to OnDisconnected.
                                case WM_DESTROY:			// child window has been destroyed
                                    Message msg = new Message();
                                    msg.Msg = WM_DESTROY;
                                    if (WindowClosed != null)
                                        WindowClosed(this, new System.EventArgs());
                                    break;
                            }
                        // The intercepted notification goes straight to DefWndProc rather than
                        // through base.WndProc, so WebBrowser's own override does not see it.
                        DefWndProc(ref m);		// let the framework itself do any necessary processing

                        break;                  // easiest method when not using GOTOs

                    default:
                        base.WndProc(ref m);
                        break;
                }
            }

        }

        #endregion

        /* ****************************************************************************** */
        #region Klass 'WebBrowserAuthenticator'

        [ComVisible(true)]
        public class WebBrowserAuthenticator : MarshalByRefObject, IAuthenticate, IServiceProvider
        {
            /// <summary>
            /// These ids are passed by ref to QueryService and ProfferService, which is why they
            /// are instance fields rather than constants; the service id and interface id for the
            /// proffer service hold the same value.
            /// </summary>
            public Guid IID_IProfferService = new Guid("cb728b20-f786-11ce-92ad-00aa00a74cd0");
            public Guid SID_SProfferService = new Guid("cb728b20-f786-11ce-92ad-00aa00a74cd0");
            public Guid IID_IAuthenticate = new Guid("79eac9d0-baf9-11ce-8c82-00aa004ba90b");

            /// <summary>
            /// COM object behind the WinForms control; its IServiceProvider is where this
            /// authenticator registers itself.
            /// </summary>
            SHDocVw.InternetExplorer IE;
            WebBrowser browserControl;
            public string User;
            public string Pass;

            /// <summary>
            /// The browser control must already expose its ActiveX instance: if the cast yields
            /// null, the cast to IServiceProvider gives null and QueryService throws a
            /// NullReferenceException before anything is registered.
            /// </summary>
            public WebBrowserAuthenticator(WebBrowser browserControl, string user, string pass)
            {
                this.browserControl = browserControl;
                this.IE = browserControl.ActiveXInstance as SHDocVw.InternetExplorer;
                IServiceProvider ISP = (IServiceProvider)this.IE;
                IProfferService ipfs = null;
                IntPtr psvc = IntPtr.Zero;
                uint cookie = 0;
                User = user;
                Pass = pass;
                // Asks the browser for its service-proffering object, gets back a raw interface
                // pointer, wraps it as a managed IProfferService and registers this object as the
                // provider of the IAuthenticate service.
                ISP.QueryService(ref SID_SProfferService, ref IID_IProfferService, out psvc);
                ipfs = (IProfferService)Marshal.GetObjectForIUnknown(psvc);
                // After this call the browser can ask this object for IAuthenticate through
                // QueryService below; the returned cookie is kept only in a local.
                ipfs.ProfferService(ref IID_IAuthenticate, this, out cookie);
            }

            void IServiceProvider.QueryService(ref Guid guidService, ref Guid riid, out IntPtr ppvObject)
            {
                // Hands out an IAuthenticate pointer only when both the service id and the
                // interface id are IID_IAuthenticate; any other request gets a null pointer.
                if ((guidService == this.IID_IAuthenticate) && (riid == this.IID_IAuthenticate))
                {
                    ppvObject = Marshal.GetComInterfaceForObject(this, typeof(IAuthenticate));
                }
                else
                {
                    ppvObject = IntPtr.Zero;
                }

            }
            /// <summary>
            /// Supplies the stored User and Pass with a zero window handle, so the browser uses
            /// these values instead of showing a login prompt of its own.
            /// </summary>
            void IAuthenticate.Authenticate(out IntPtr phwnd, out string pszUsername, out string pszPassword)
            {
                phwnd = IntPtr.Zero;
                pszUsername = User;
                pszPassword = Pass;
            }
        }

        /// <summary>
        /// Named COM status codes; the failure codes have the high bit set, so their int values are
        /// negative and need unchecked casts to compile.
        /// </summary>
        public struct HRESULT
        {
            public const int S_OK = 0;
            public const int S_FALSE = 1;
            public const int E_NOTIMPL = unchecked((int)0x80004001);
            public const int E_INVALIDARG = unchecked((int)0x80070057);
            public const int E_NOINTERFACE = unchecked((int)0x80004002);
            public const int E_FAIL = unchecked((int)0x80004005);
            public const int E_UNEXPECTED = unchecked((int)0x8000FFFF);
        }

        // The PasswordAuthentication interface
        // Use CustomMarshaler or ComConversionLoss to 
        // avoid a TypeLibConverter warning
        [ComImport,
        Guid("79eac9d0-baf9-11ce-8c82-00aa004ba90b"),
        InterfaceType(ComInterfaceType.InterfaceIsIUnknown),
        ComConversionLoss]
        public interface IAuthenticate
        {
            /// <summary>
            /// Both strings are marshalled out as wide-character strings that the interop layer
            /// allocates for the native caller.
            /// </summary>
            void Authenticate(
              [Out] out IntPtr phwnd,
              [Out, MarshalAs(UnmanagedType.LPWStr)] out string pszUsername,
              [Out, MarshalAs(UnmanagedType.LPWStr)] out string pszPassword);
        }

        /// <summary>
        /// Lets an object register a service provider under a service id; ProfferService returns a
        /// cookie that RevokeService takes to remove it.
        /// </summary>
        [ComImport, Guid("CB728B20-F786-11CE-92AD-00AA00A74CD0"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
        public interface IProfferService
        {
            void ProfferService([In] ref Guid rguidService, [In, MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IServiceProvider psp, out uint pdwCookie);
            void RevokeService([In] uint dwCookie);
        }

        /// <summary>
        /// This COM IServiceProvider is nested in HttpClientControl, so inside the class it hides
        /// System.IServiceProvider from the using directive, and the casts above refer to this one.
        /// </summary>
        [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("6d5140c1-7436-11ce-8034-00aa006009fa")]
        public interface IServiceProvider
        {
            void QueryService([In] ref Guid guidService, [In] ref Guid riid, out IntPtr ppvObject);
        }

        #endregion

        /* ****************************************************************************** */
        #region Eventhandler

        /// <summary>
        /// Eventhandler connected.
        /// </summary>
        public event ClientEventHandlerDelegate OnConnected;

        /// <summary>
        /// Event disconnected.
        /// </summary>
        public event ClientEventHandlerDelegate OnDisconnected;

        /// <summary>
        /// Event Fullscreen quit.
        /// </summary>
        public event ClientEventHandlerDelegate OnRequestLeaveFullScreen;

        /// <summary>
        /// Event Go to Fullscreen.
        /// </summary>
        public event ClientEventHandlerDelegate OnRequestGoFullScreen;

        /// <summary>
        /// Event minimize container.
        /// </summary>
        public event ClientEventHandlerDelegate OnRequestContainerMinimize;

        /// <summary>
        /// Event confirm close.
        /// </summary>
        public event ClientEventHandlerDelegate OnConfirmClose;

        #endregion
        /* ****************************************************************************** */
        #region Members

        private GeckoWebBrowser geckoWebBrowser;
        /// <summary>
        /// Not read or written by any member in this class.
        /// </summary>
        private List<string> m_IgnoreCertUris;

        /// <summary>
        /// Created only by InitializeIEClient; it stays null when the Gecko engine is chosen.
        /// </summary>
        public ExtendedWebBrowser ieBrowser;

        /// <summary>
        /// Set once the first Connect has created a browser, so later Connect calls reuse that
        /// engine and do not add a second browser control.
        /// </summary>
        private bool m_BrowserInitialized = false;
        /// <summary>
        /// HTTP settings taken from the connection parameters at the start of Connect;
        /// InitializeGeckoClient reads IgnoreSecurityCertGecko from it, so it must be set before
        /// that method runs.
        /// </summary>
        HttpConnectionProperties httpConnProps = null;

        /// <summary>
        /// Decides which browser every navigation method calls; the GeckoFx default is replaced by
        /// whichever Initialize method runs first.
        /// </summary>
        private BrowserTypes UsedBrowser = BrowserTypes.GeckoFx;

        /// <summary>
        /// Context-menu entry whose dropdown holds the four *2 items; they share click handlers
        /// with the toolbar buttons.
        /// </summary>
        private ToolStripMenuItem btnAdministration2 = new ToolStripMenuItem();
        private ToolStripButton btnHttpBack = new ToolStripButton();
        private ToolStripButton btnHttpForward = new ToolStripButton();
        private ToolStripButton btnHttpRefresh = new ToolStripButton();
        private ToolStripButton btnHttpHome = new ToolStripButton();
        private ToolStripMenuItem btnHttpBack2 = new ToolStripMenuItem();
        private ToolStripMenuItem btnHttpForward2 = new ToolStripMenuItem();
        private ToolStripMenuItem btnHttpRefresh2 = new ToolStripMenuItem();
        private ToolStripMenuItem btnHttpHome2 = new ToolStripMenuItem();

        /// <summary>
        /// URL box shown in the toolbar; FixHttpMenu fills it and makes it read-only for some
        /// connections, and pressing Return navigates to its text.
        /// </summary>
        private ToolStripSpringTextBox txtHttpUrl = new ToolStripSpringTextBox();

        /// <summary>
        /// Size reported through DesktopWidth and DesktopHeight; GoHome replaces it with the
        /// configured resolution when the connection is not shown in a tab.
        /// </summary>
        private int SizeX;
        private int SizeY;

        /// <summary>
        /// Connection and credential parameters saved by Connect and read by GoHome, CurrentUrl,
        /// the new-window handlers and FixHttpMenu; most of those dereference them without a null
        /// check, so Connect has to run first.
        /// </summary>
        public ConnectionParameter m_ConnectionParams;
        public CredentialsParameter m_CredentialsParams;
        private HttpConnectionProperties m_HttpProperties;
        /// <summary>
        /// COM browser object of the IE control; NewWindow2 is hooked on it, and a parent window
        /// reads a child's field to hand its browser back to IE.
        /// </summary>
        public SHDocVw.InternetExplorer ie;
        /// <summary>
        /// Replaced by a new authenticator each time GoHome finds a user name and password for the
        /// IE engine.
        /// </summary>
        public WebBrowserAuthenticator browserAuth;

        /// Liste der unterliegenden Fenster. 
        List<IConnectionDocument> m_subWindows = new List<IConnectionDocument>();
        /// <summary>
        /// Makes DocumentCompleted raise OnConnected only for the first completed page, not for
        /// every later navigation.
        /// </summary>
        private bool m_connectedSent = false;

        #endregion
        /* ****************************************************************************** */
        #region Konstruktor

        public HttpClientControl()
        {
            // Only the host-facing menu items are built here; the browser control itself is
            // created later, on the first Connect.
            CreateMenuItems();
        }

        #endregion
        /* ****************************************************************************** */
        #region IClientControl Member

        /// <summary>
        /// Verbindung herstellen.
        /// </summary>
        /// <param name="connParams">Verbidungsparameter.</param>
        /// <param name="credParams">Anmeldeparamter.</param>
        /// <returns>Flag ob die Verbindung erfolgreich aufgebaut wurde.</returns>
        public bool Connect(ConnectionParameter connParams, CredentialsParameter credParams)
        {
            // Extracted by type from the connection's property list; the browser-choice branch
            // below dereferences it, so the list must contain an HttpConnectionProperties.
            httpConnProps = (HttpConnectionProperties)PropertiesHelper.GetPropertyObjectFromList(connParams.Properties, typeof(HttpConnectionProperties));

            // Engine choice: internal help links always use IE; otherwise the connection's own
            // BrowserType is used unless UseStandardBrowser is set, in which case the global HTTP
            // setting decides.
            if (!m_BrowserInitialized)
            {
                BrowserTypes selectedBrowser = BrowserTypes.IE;
                if (connParams.BaseItem.ItemId == ConnectionManager.ID_FOR_INTERNAL_HELPLINKS)
                {
                    selectedBrowser = BrowserTypes.IE;
                }
                else if (!httpConnProps.UseStandardBrowser)
                {
                    selectedBrowser = httpConnProps.BrowserType;
                }
                else
                {
                    selectedBrowser = HttpConfigDataAccessor.HttpSettings.StandardBrowser;
                }

                // Only the Gecko path can fail here: InitializeGeckoClient catches its own
                // exceptions, and if the browser object was never created Connect returns false
                // and the initialized flag stays unset, so the next Connect tries again.
                if (selectedBrowser == BrowserTypes.IE)
                {
                    InitializeIEClient();
                }
                else
                {
                    InitializeGeckoClient();
                    if (geckoWebBrowser == null)
                        return false;
                }

                m_BrowserInitialized = true;
            }

            // Once a browser exists this method always returns true; loading problems after this
            // point show up only through the browser's events.
            bool isConnected = true;

            m_ConnectionParams = connParams;
            m_CredentialsParams = credParams;
            // Parameters are stored before GoHome because GoHome reads all of them.
            m_HttpProperties = (HttpConnectionProperties)PropertiesHelper.GetPropertyObjectFromList(connParams.Properties, typeof(HttpConnectionProperties));

            // Home-Seite aufrufen
            GoHome();

            return isConnected;
        }

        /// <summary>
        /// Die Startseite im Browser wieder anzeigen.
        /// </summary>
        private void GoHome()
        {
            // Display-Modifikation
            if (!m_ConnectionParams.DisplayProperties.ShowInTab)
            {
                // Inside GoHome, which Connect and the Home buttons call: a connection not shown
                // in a tab reports its configured resolution as the desktop size.
                this.SizeX = m_ConnectionParams.DisplayProperties.ResolutionX;
                this.SizeY = m_ConnectionParams.DisplayProperties.ResolutionY;
            }

            // Dem Browser den gewünschten Username und das PW mitgeben
            string user = "";
            // Without credential parameters (new-window sub-connections pass null) no login data
            // is given to the browser.
            if (m_CredentialsParams != null)
            {
                string username_temp = string.Empty;
                string pw_temp = string.Empty;
                // When the password must always be asked for, the login dialog is shown; on OK the
                // domain and user are joined with a backslash, so domain CORP and user admin
                // become CORP\admin, and an empty domain leaves just admin.
                if (m_CredentialsParams.CredentialsProperties.AlwaysPromptForPassword)
                {
                    LoginDialog loginDialog = new LoginDialog(m_CredentialsParams.CredentialsProperties.Username,
                        !m_CredentialsParams.CredentialsProperties.AlwaysPromptForPassword ? vSecureIT2.GetClearTextPassword(m_CredentialsParams.CredentialsProperties.Password) : string.Empty,
                        m_CredentialsParams.CredentialsProperties.Domain, LoginDialog.ActiveFields.Domain | LoginDialog.ActiveFields.Password);

                
                    if (loginDialog.ShowDialog() == DialogResult.OK)
                    {
                        username_temp = loginDialog.Domain + (loginDialog.Domain != string.Empty ? @"\" : string.Empty) + loginDialog.Username;
                        pw_temp = loginDialog.Password;
                    }
                }

                // Falls back to the stored credentials only when the dialog was cancelled or not
                // shown, or when both of its values were empty; a stored null password leaves the
                // password empty.
                if (username_temp == string.Empty && pw_temp == string.Empty)
                {
                    username_temp = m_CredentialsParams.CredentialsProperties.Domain + (m_CredentialsParams.CredentialsProperties.Domain != string.Empty ? @"\" : string.Empty) + m_CredentialsParams.CredentialsProperties.Username;
                    if(m_CredentialsParams.CredentialsProperties.Password != null)
                        pw_temp = vSecureIT2.GetClearTextPassword(m_CredentialsParams.CredentialsProperties.Password);
                }

                // Credentials reach the browser only when both user and password are non-empty; IE
                // gets a new authenticator on the IE control, Gecko gets them through the helper's
                // prompt service.
                if (username_temp != string.Empty && pw_temp != string.Empty)
                {
                    if (UsedBrowser == BrowserTypes.IE)
                    {
                        browserAuth = new WebBrowserAuthenticator(ieBrowser, username_temp, pw_temp);
                    }
                    else
                    {
                        GeckoFxHelper.ThePromptService.SetUserAndPassword(username_temp, pw_temp);
                    }

                }
            }

            // The start address is the configured Url, or Destination when Url is an empty string.
            string destination = m_ConnectionParams.ConnectionProperties.Url;
            if (destination == string.Empty)
                destination = m_ConnectionParams.ConnectionProperties.Destination;

            // Connections marked NewWindowOnly, which the new-window handlers create, are not
            // navigated to a start page here.
            if (m_ConnectionParams.SpecialParameters == null || !m_ConnectionParams.SpecialParameters.ContainsKey("NewWindowOnly"))
            {
                // Browser-Navigation in die Homepage
                if (UsedBrowser == BrowserTypes.IE)
                {
                    // The fourth argument of this Navigate overload carries extra request headers;
                    // here it is the empty user string.
                    ieBrowser.Navigate(destination, null, null, user);
                }
                else
                {
                    geckoWebBrowser.Navigate(destination);
                }
            }
        }


        /// <summary>
        /// Navigates whichever engine is active, without a null check, so it needs a successful
        /// Connect first.
        /// </summary>
        public void GoTo(string url)
        {
            if (UsedBrowser == BrowserTypes.IE)
            {
                ieBrowser.Navigate(url);
            }
            else
            {
                this.geckoWebBrowser.Navigate(url);
            }
        }


        /// <summary>
        /// Verbindung trennen.
        /// </summary>
        public void Disconnect()
        {
            // Closes every sub-window opened from this browser's pages; null entries in the list
            // are skipped.
            foreach (IConnectionDocument subWindow in m_subWindows)
            {
                if (subWindow != null)
                {
                    subWindow.CloseDocument();
                }
            }
        }

        /// <summary>
        /// Vollbildmodus setzen.
        /// </summary>
        public void FullScreen()
        {
            // Full-screen switching is done by whoever handles the event; the control only raises
            // it when a handler is attached.
            if (OnRequestGoFullScreen != null)
            {
                OnRequestGoFullScreen();
            }
        }

        /// <summary>
        /// Vollbildmodus verlassen.
        /// </summary>
        public void LeaveFullScreen()
        {
            // Same as FullScreen: leaving full screen is delegated entirely to the event's
            // handler.
            if (OnRequestLeaveFullScreen != null)
            {
                OnRequestLeaveFullScreen();
            }
        }

        /// <summary>
        /// Breite des Desktops.
        /// </summary>
        public int DesktopWidth
        {
            // Only stores the value; the browser control itself is not resized by it.
            set
            {
                this.SizeX = value;
            }
            get
            {
                return SizeX;
            }
        }

        /// <summary>
        /// Höhe des Desktops.
        /// </summary>
        public int DesktopHeight
        {
            set
            {
                this.SizeY = value;
            }
            get
            {
                return SizeY;
            }
        }

        /// <summary>
        /// Gibt an, ob die Größe angepasst wurde.
        /// </summary>
        /// <remarks>Normaler HTML-Browser => hier nicht benötigt.</remarks>
        public bool SizeAdjusted
        {
            get
            {
                // Always false, so the host never treats this control as having adapted its size.
                return false;
            }
        }

        #endregion

        /* ****************************************************************************** */
        #region Interface IHttpBrowserPlugInClientControl

        public string CurrentUrl
        {
            get
            {
                // Returns the active browser's address, with an empty string when no browser or
                // address exists yet.
                string currentUrl = string.Empty;
                if (UsedBrowser == BrowserTypes.IE)
                {
                    if (ieBrowser != null && ieBrowser.Url != null)
                        currentUrl = ieBrowser.Url.ToString();
                }
                else
                {
                    if (this.geckoWebBrowser != null && geckoWebBrowser.Url != null)
                        currentUrl = geckoWebBrowser.Url.ToString();
                }

                // A blank page or an empty address is shown as the configured Url, or Destination
                // when Url is empty; right after Gecko loads about:blank this shows the
                // connection's start address.
                if (currentUrl.ToLower().Trim().Contains("about:blank") || currentUrl.Trim() == string.Empty)
                {
                    currentUrl = m_ConnectionParams.ConnectionProperties.Url;
                    if (currentUrl == string.Empty)
                        currentUrl = m_ConnectionParams.ConnectionProperties.Destination;
                }

                return currentUrl;
            }
            // Setting the property navigates the active browser, and does nothing if that browser
            // has not been created.
            set
            {
                if (UsedBrowser == BrowserTypes.IE)
                {
                    if (ieBrowser != null)
                        ieBrowser.Navigate(value);
                }
                else
                {
                    if (this.geckoWebBrowser != null)
                        this.geckoWebBrowser.Navigate(value);
                }
            }
        }

        public bool CanGoBack
        {
            get
            {
                // False until the active browser exists; otherwise the browser's own history state
                // decides.
                bool goBack = false;

                if (UsedBrowser == BrowserTypes.IE)
                {
                    if (ieBrowser != null)
                        goBack = ieBrowser.CanGoBack;
                }
                else
                {
                    if (this.geckoWebBrowser != null)
                        goBack = this.geckoWebBrowser.CanGoBack;
                }

                return goBack;
            }
        }

        public bool CanGoForward
        {
            get
            {
                bool goForward = false;

                if (UsedBrowser == BrowserTypes.IE)
                {
                    if (ieBrowser != null)
                        goForward = ieBrowser.CanGoForward;
                }
                else
                {
                    if (this.geckoWebBrowser != null)
                        goForward = this.geckoWebBrowser.CanGoForward;
                }

                return goForward;
            }
        }

        /// <summary>
        /// Back, Forward and _Refresh call the active browser without null checks, so the toolbar
        /// buttons should only be used after Connect has created it.
        /// </summary>
        private void Back()
        {
            if (UsedBrowser == BrowserTypes.IE)
            {
                ieBrowser.GoBack();
            }
            else
            {
                this.geckoWebBrowser.GoBack();
            }
        }

        private void Forward()
        {
            if (UsedBrowser == BrowserTypes.IE)
            {
                ieBrowser.GoForward();
            }
            else
            {
                this.geckoWebBrowser.GoForward();
            }
        }

        private void Home()
        {
            GoHome();
        }

        /// <summary>
        /// Home runs the full GoHome path again, including credential handling and possibly the
        /// login dialog.
        /// </summary>
        private void _Refresh()
        {
            if (UsedBrowser == BrowserTypes.IE)
            {
                ieBrowser.Refresh();
            }
            else
            {
                this.geckoWebBrowser.Refresh();
            }
        }
        #endregion

        /* ****************************************************************************** */
        #region IExtensionsClient Member

        /// <summary>
        ///  Liste von Elementen für die Erweiterung des Verwaltungs-Toolstrips.
        /// </summary>
        public List<ToolStripItem> AdministrationToolbarMenuItems
        {
            get
            {
                // A new list is built on each call, but it always holds the same item instances,
                // so FixHttpMenu's enabled states and URL text show wherever the host places them.
                List<ToolStripItem> extensionItems = new List<ToolStripItem>{ btnHttpBack, 
                                                                              btnHttpForward, 
                                                                              btnHttpRefresh, 
                                                                              btnHttpHome, 
                                                                              txtHttpUrl };

                return extensionItems;
            }
        }

        /// <summary>
        ///  Liste von Elementen für die Erweiterung des Verwaltungs-Kontextmenüs.
        /// </summary>
        public List<ToolStripItem> AdministrationContextMenuItems
        {
            get
            {
                // Only the single parent entry is returned; the back, forward, refresh and home
                // commands sit in its dropdown.
                List<ToolStripItem> extensionItems = new List<ToolStripItem>{btnAdministration2};

                return extensionItems;
            }
        }

        private void btnHttpBack_Click(object sender, EventArgs e)
        {
            Back();
        }

        private void btnHttpForward_Click(object sender, EventArgs e)
        {
            Forward();
        }

        private void btnHttpRefresh_Click(object sender, EventArgs e)
        {
            _Refresh();
        }

        private void btnHttpHome_Click(object sender, EventArgs e)
        {
            Home();
        }

        /// <summary>
        /// Navigation happens only on Return; other keys just edit the text.
        /// </summary>
        private void txtHttpUrl_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                ToolStripTextBox tsTextBox = (ToolStripTextBox)sender;
                CurrentUrl = tsTextBox.Text;
            }
        }

        #endregion

        /* ****************************************************************************** */
        #region Private Methoden

        private void CreateMenuItems()
        {
            // Menüpunkt für die Fensterverwaltung
            this.btnAdministration2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText;
            // Toolbar buttons show only their images, with Magenta as the transparent color; the
            // text becomes the tooltip and menu label.
            this.btnAdministration2.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnAdministration2.Name = "btnAdministration2";
            this.btnAdministration2.Image = ProtocolImages.HTTP;
            this.btnAdministration2.Text = global::PlugInHttp.Properties.Resources.MenuItem_Administration;
            // The dropdown gets the *2 items, which are separate objects from the toolbar buttons
            // so both can be shown at the same time.
            this.btnAdministration2.DropDownItems.AddRange(new ToolStripItem[] { this.btnHttpBack2,
                                                                                this.btnHttpForward2,
                                                                                this.btnHttpRefresh2,
                                                                                this.btnHttpHome2 });

            // Verwaltungs-Toolbar erweitern

            // Hyperlink: Zurück
            this.btnHttpBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnHttpBack.Image = global::PlugInHttp.Properties.Resources.arrow_left_blue16;
            this.btnHttpBack.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnHttpBack.Name = "btnHttpBack";
            this.btnHttpBack.Text = global::PlugInHttp.Properties.Resources.Connection_MenuExtension_HTTPBack;
            this.btnHttpBack.Click += new System.EventHandler(this.btnHttpBack_Click);

            // Hyperlink: Zurück (InContextMenu)
            this.btnHttpBack2.Image = global::PlugInHttp.Properties.Resources.arrow_left_blue16;
            // Each context-menu item reuses the Name and click handler of its toolbar twin, so
            // both run the same navigation method.
            this.btnHttpBack2.Name = "btnHttpBack";
            this.btnHttpBack2.Text = global::PlugInHttp.Properties.Resources.Connection_MenuExtension_HTTPBack;
            this.btnHttpBack2.Click += new System.EventHandler(this.btnHttpBack_Click);

            // Hyperlink: Vorwärts
            this.btnHttpForward.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnHttpForward.Image = global::PlugInHttp.Properties.Resources.arrow_right_blue16;
            this.btnHttpForward.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnHttpForward.Name = "btnHttpForward";
            this.btnHttpForward.Text = global::PlugInHttp.Properties.Resources.Connection_MenuExtension_HTTPForward;
            this.btnHttpForward.Click += new System.EventHandler(this.btnHttpForward_Click);

            // Hyperlink: Vorwärts (InContextMenu)
            this.btnHttpForward2.Image = global::PlugInHttp.Properties.Resources.arrow_right_blue16;
            this.btnHttpForward2.Name = "btnHttpForward";
            this.btnHttpForward2.Text = global::PlugInHttp.Properties.Resources.Connection_MenuExtension_HTTPForward;
            this.btnHttpForward2.Click += new System.EventHandler(this.btnHttpForward_Click);

            // Hyperlink: Aktualisieren
            this.btnHttpRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnHttpRefresh.Image = global::PlugInHttp.Properties.Resources.nav_refresh_blue16;
            this.btnHttpRefresh.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnHttpRefresh.Name = "btnHttpRefresh";
            this.btnHttpRefresh.Text = global::PlugInHttp.Properties.Resources.Connection_MenuExtension_HTTPRefresh;
            this.btnHttpRefresh.Click += new System.EventHandler(this.btnHttpRefresh_Click);

            // Hyperlink: Aktualisieren (InContextMenu)
            this.btnHttpRefresh2.Image = global::PlugInHttp.Properties.Resources.nav_refresh_blue16;
            this.btnHttpRefresh2.Name = "btnHttpRefresh";
            this.btnHttpRefresh2.Text = global::PlugInHttp.Properties.Resources.Connection_MenuExtension_HTTPRefresh;
            this.btnHttpRefresh2.Click += new System.EventHandler(this.btnHttpRefresh_Click);

            // Hyperlink: Zurück zur Startseite
            this.btnHttpHome.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.btnHttpHome.Image = global::PlugInHttp.Properties.Resources.home16;
            this.btnHttpHome.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.btnHttpHome.Name = "btnHttpHome";
            this.btnHttpHome.Text = global::PlugInHttp.Properties.Resources.Connection_MenuExtension_HTTPHome;
            this.btnHttpHome.Click += new System.EventHandler(this.btnHttpHome_Click);

            // Hyperlink: Zurück zur Startseite (InContextMenu)
            this.btnHttpHome2.Image = global::PlugInHttp.Properties.Resources.home16;
            this.btnHttpHome2.Name = "btnHttpHome";
            this.btnHttpHome2.Text = global::PlugInHttp.Properties.Resources.Connection_MenuExtension_HTTPHome;
            this.btnHttpHome2.Click += new System.EventHandler(this.btnHttpHome_Click);

            // Hyperlink: Url
            txtHttpUrl.Name = "txtHttpUrl";
            // The initial width of 100 pixels is only a starting value for the spring text box.
            txtHttpUrl.Size = new System.Drawing.Size(100, 22);
            txtHttpUrl.KeyUp += new KeyEventHandler(txtHttpUrl_KeyUp);
        }


        /// <summary>
        /// Initialisiert den Internet Explorer.
        /// </summary>
        private void InitializeIEClient()
        {
            // UsedBrowser is switched before the control is built, so every later call goes to IE.
            UsedBrowser = BrowserTypes.IE;

            ieBrowser = new ExtendedWebBrowser();
            ieBrowser.Name = "ieBrowser";
            ieBrowser.Dock = DockStyle.Fill;
            ieBrowser.Location = new Point(0, 0);
            ieBrowser.TabIndex = 0;
            // Page completion feeds the shared DocumentCompleted logic, and the closed-window
            // notification from ExtendedWebBrowser raises OnDisconnected.
            ieBrowser.DocumentCompleted += new WebBrowserDocumentCompletedEventHandler(browser_DocumentCompleted);
            ieBrowser.WindowClosed += new EventHandler(browser_WindowClosed);
            this.Controls.Add(ieBrowser);

            // Only Internet Explorer itself hands out its browser object; without it new windows open as the browser decides.
            try
            {
                // ActiveXInstance can throw NotSupportedException; the exception is swallowed and
                // ie stays null.
                ie = ieBrowser.ActiveXInstance as SHDocVw.InternetExplorer;
            }
            catch (NotSupportedException)
            {
            }
            // New-window requests are redirected to ie_NewWindow2 only when the COM browser object
            // was obtained.
            if (ie != null)
                ie.NewWindow2 += new SHDocVw.DWebBrowserEvents2_NewWindow2EventHandler(ie_NewWindow2);
        }

        /// <summary>
        /// Initialisiert den ClientBrowser.
        /// </summary>
        private void InitializeGeckoClient()
        {
            // The wait cursor is reset after the try block; because every exception is caught, the
            // reset always runs.
            this.Cursor = Cursors.WaitCursor;

            try
            {
                // The GeckoFx runtime is started before any GeckoWebBrowser is created.
                GeckoFxHelper.Start();
                UsedBrowser = BrowserTypes.GeckoFx;

                geckoWebBrowser = new GeckoWebBrowser();

                this.geckoWebBrowser.Name = "geckoWebBrowser1";
                this.geckoWebBrowser.TabIndex = 0;
                // The HTTP activity observer is switched off for this browser.
                this.geckoWebBrowser.UseHttpActivityObserver = false;

                // Closing, page-completion and new-window events go to the same handlers and
                // sub-window logic the IE path uses.
                this.geckoWebBrowser.WindowClosed += new EventHandler(browser_WindowClosed);

                this.geckoWebBrowser.DocumentCompleted += new EventHandler<GeckoDocumentCompletedEventArgs>(geckoWebBrowser_DocumentCompleted);

                this.geckoWebBrowser.AllowDrop = false;

                geckoWebBrowser.CreateWindow += new EventHandler<GeckoCreateWindowEventArgs>(geckoWebBrowser_CreateWindow);

                // Certificate errors are handled only when the connection allows bad Gecko
                // certificates; otherwise the browser's default error handling applies.
                if (httpConnProps.IgnoreSecurityCertGecko == true)
                {
                    geckoWebBrowser.NSSError += new EventHandler<GeckoNSSErrorEventArgs>(geckoWebBrowser_NSSError);
                }

                // Loading about:blank first gives the browser a page; CurrentUrl and
                // DocumentCompleted treat that address as the configured start address.
                geckoWebBrowser.Navigate("about:blank");

                // Layout is suspended while the browser is docked and added, then resumed with a
                // forced layout pass.
                this.SuspendLayout();
                this.geckoWebBrowser.Dock = DockStyle.Fill;
                this.geckoWebBrowser.Location = new Point(0, 0);
                this.geckoWebBrowser.TabIndex = 0;
                this.AutoScaleDimensions = new SizeF(6F, 13F);
                this.AutoScaleMode = AutoScaleMode.Font;
                this.Controls.Add(this.geckoWebBrowser);

                this.Refresh();
                this.ResumeLayout(true);
            }
            catch (Exception ex)
            {
                // A failure is reported through the shared message list rather than thrown; if it
                // happened before geckoWebBrowser was assigned, Connect sees null and returns
                // false.
                MessagesAccessor.Messages.AddMessage(this, MessageTypes.Error, global::PlugInHttp.Properties.Resources.ErrorInitializingGeckoFX, ex);
            }

            this.Cursor = Cursors.Default;
        }

        /// <summary>
        /// Runs only when IgnoreSecurityCertGecko was set at initialization.
        /// </summary>
        void geckoWebBrowser_NSSError(object sender, GeckoNSSErrorEventArgs e)
        {
            // Registers the failing certificate for the URI, then loads the same address again,
            // passing the current page's address (or null) as the third argument.
            CertOverrideService.RememberRecentBadCert(e.Uri);
            Uri uri = this.geckoWebBrowser.Url;
            this.geckoWebBrowser.Navigate(e.Uri.AbsoluteUri, Gecko.GeckoLoadFlags.AllowThirdPartyFixup, uri != null ? uri.AbsoluteUri : null);
            // Marks the error as handled, so the browser does not continue with its own handling
            // of it.
            e.Handled = true;
        }

        /// <summary>
        /// Opens the requested address in a separate connection document instead of letting Gecko
        /// create its own window; only the caption text of the base item is copied from this
        /// connection.
        /// </summary>
        void geckoWebBrowser_CreateWindow(object sender, GeckoCreateWindowEventArgs e)
        {
            // Create a new window with the given uri
            ConnectionParameter neueVerbindung = new ConnectionParameter();

            // BaseItem
            BaseItem _baseItem = new BaseItem();
            _baseItem.Text = this.m_ConnectionParams.BaseItem.Text;

            // Verbindungsparameter
            var connProp = new ConnectionProperties();
            // The sub-connection is HTTP with the requested URI as Destination and is forced to
            // GeckoFx, because its Connect reads these HTTP properties from the list built below.
            connProp.Protocol = ConnectionProtocols.HTTP;
            connProp.Destination = e.Uri;

            // HTTP-Verbindungsparameter
            var propertyGroup = new HttpConnectionProperties();
            propertyGroup.UseStandardBrowser = false;
            propertyGroup.BrowserType = BrowserTypes.GeckoFx;

            // Wird für Erstellung des Fensters benötigt (Subfenster soll anders abgelegt werden als andere Fenster)
            if (neueVerbindung.SpecialParameters == null)
                neueVerbindung.SpecialParameters = new Dictionary<string, object>();
            // NewWindowOnly tells the sub-window's GoHome not to navigate to a start page on its
            // own.
            neueVerbindung.SpecialParameters.Add("NewWindowOnly", true);
            // Setze ParentConnId, Wichtig! Needed to overgive the ParentConnection to Connect-Method AND to CustomizeAjaxConnection()!
            Guid thisConnectionsMainConnectionId = this.m_ConnectionParams.BaseItem.ItemId;
            // Every sub-window points at the top-level connection: if this window is itself a
            // sub-window with a non-empty ParentConnId, that id is passed on, so main window A
            // opens B (parent A) and B opens C, which also gets parent A; an id that cannot be
            // parsed is ignored and this window's own id is used.
            if (this.m_ConnectionParams.SpecialParameters != null && this.m_ConnectionParams.SpecialParameters.ContainsKey("NewWindowOnly")
                && this.m_ConnectionParams.SpecialParameters.ContainsKey("ParentConnId"))
            {
                try
                {
                    Guid currentParentId = new Guid(this.m_ConnectionParams.SpecialParameters["ParentConnId"].ToString());
                    if (!currentParentId.Equals(Guid.Empty))
                        thisConnectionsMainConnectionId = currentParentId;
                }
                catch (Exception) { }
            }
            // Writes ParentConnId whether or not the dictionary already holds the key, without
            // throwing on a duplicate.
            if (neueVerbindung.SpecialParameters.ContainsKey("ParentConnId"))
            {
                neueVerbindung.SpecialParameters["ParentConnId"] = thisConnectionsMainConnectionId;
            }
            else
            {
                neueVerbindung.SpecialParameters.Add("ParentConnId", thisConnectionsMainConnectionId);
            }

            // Display-Eigenschaften setzen
            DisplayProperties neuDisplayProps = (DisplayProperties)this.m_ConnectionParams.DisplayProperties.Clone();

            // Zusammenstellung zum ConnectionParameter-Objekt
            neueVerbindung.BaseItem = _baseItem;
            // Display settings are a clone of this connection's, and the connection place is taken
            // from that clone.
            neueVerbindung.ConnectionProperties = connProp;
            neueVerbindung.DisplayProperties = neuDisplayProps;
            neueVerbindung.ConnPlace = neuDisplayProps.ConnectionPlace;
            
            // The property list holds the base item, connection, HTTP and display properties; the
            // sub-window's Connect finds the HTTP properties in it by type.
            if (neueVerbindung.Properties == null)
                neueVerbindung.Properties = new List<object>();

            neueVerbindung.Properties.Add(_baseItem);
            neueVerbindung.Properties.Add(connProp);
            neueVerbindung.Properties.Add(propertyGroup);
            neueVerbindung.Properties.Add(neuDisplayProps);

            // Neue Verbindung starten
            IConnectionDocument connDoc = null;
            // The connection manager creates the document and returns it through the ref
            // parameter.
            ConnectionManagerAccessor.ConnectionManager.Connect(neueVerbindung, ref connDoc);

            // Launch sub window
            HttpClientControl htmlClient = (HttpClientControl)connDoc.ClientControl;
            // The created document's client control is cast to HttpClientControl, so this assumes
            // the manager builds an HTTP client for an HTTP connection; it is connected without
            // credentials.
            htmlClient.Connect(neueVerbindung, null);

            // The sub window handles the navigation itself.
            e.Cancel = true;

            // Disconnect Subwindow when the Main Window is disconnected.
            this.m_subWindows.Add(connDoc);
        }

        /// <summary>
        /// Both engines funnel their completion events into DocumentCompleted.
        /// </summary>
        void geckoWebBrowser_DocumentCompleted(object sender, GeckoDocumentCompletedEventArgs e)
        {
            DocumentCompleted(e.Uri.ToString());
        }

        private void browser_DocumentCompleted(object sender, WebBrowserDocumentCompletedEventArgs e)
        {
            DocumentCompleted(e.Url.ToString());
        }

        /// <summary>
        /// Common completion handling for both engines: the first completed page raises OnConnected
        /// and every page updates the menu state.
        /// </summary>
        private void DocumentCompleted(string url)
        {
            // A blank or empty address is replaced by the configured Url, or Destination when Url
            // is empty, following the same rule as CurrentUrl.
            if (url.ToLower().Trim().Contains("about:blank") || url.Trim() == string.Empty)
            {
                url = m_ConnectionParams.ConnectionProperties.Url;
                if (url == string.Empty)
                    url = m_ConnectionParams.ConnectionProperties.Destination;
            }

            // The flag is set before the event is raised, so a handler that triggers another
            // navigation cannot raise OnConnected a second time.
            if (OnConnected != null && !m_connectedSent)
            {
                m_connectedSent = true;
                OnConnected();
            }

            // The URL box and the back and forward enabled states are updated after each completed
            // page, because the browser's history only changes on navigation.
            FixHttpMenu();
        }

        /// <summary>
        /// Shared by both engines: a window closed by the page raises OnDisconnected for the host.
        /// </summary>
        private void browser_WindowClosed(object sender, EventArgs e)
        {
            if (this.OnDisconnected != null)
                this.OnDisconnected();
        }

        /// <summary>
        /// Builds a sub-connection for IE's new-window request the same way as the Gecko handler,
        /// but forced to IE; Destination gets a fixed text because the new window's address is not
        /// available here.
        /// </summary>
        private void ie_NewWindow2(ref object ppDisp, ref bool Cancel)
        {
            // Neue Verbindung aus der vorhandenen Verbindung erstellen
            ConnectionParameter neueVerbindung = new ConnectionParameter();

            // BaseItem
            BaseItem _baseItem = new BaseItem();
            _baseItem.Text = this.m_ConnectionParams.BaseItem.Text;

            // Verbindungsparameter
            var connProp = new ConnectionProperties();
            connProp.Protocol = ConnectionProtocols.HTTP;
            connProp.Destination = "NewIeWindow";

            // HTTP-Verbindungsparameter
            var propertyGroup = new HttpConnectionProperties();
            propertyGroup.BrowserType = BrowserTypes.IE;
            propertyGroup.UseStandardBrowser = false;

            // Wird für Erstellung des Fensters benötigt (Subfenster soll anders abgelegt werden als andere Fenster)
            if (neueVerbindung.SpecialParameters == null)
                neueVerbindung.SpecialParameters = new Dictionary<string, object>();
            // NewWindowOnly keeps the sub-window's GoHome from navigating, so the page IE opens is
            // the only content loaded into it.
            neueVerbindung.SpecialParameters.Add("NewWindowOnly", true);
            // Setze ParentConnId, Wichtig! Needed to overgive the ParentConnection to Connect-Method AND to CustomizeAjaxConnection()!
            Guid thisConnectionsMainConnectionId = this.m_ConnectionParams.BaseItem.ItemId;
            // Passes the top-level connection id to nested windows, with the same rule and example
            // as in geckoWebBrowser_CreateWindow.
            if (this.m_ConnectionParams.SpecialParameters != null && this.m_ConnectionParams.SpecialParameters.ContainsKey("NewWindowOnly")
                && this.m_ConnectionParams.SpecialParameters.ContainsKey("ParentConnId"))
            {
                try
                {
                    Guid currentParentId = new Guid(this.m_ConnectionParams.SpecialParameters["ParentConnId"].ToString());
                    if (!currentParentId.Equals(Guid.Empty))
                        thisConnectionsMainConnectionId = currentParentId;
                }
                catch (Exception) { }
            }
            if (neueVerbindung.SpecialParameters.ContainsKey("ParentConnId"))
            {
                neueVerbindung.SpecialParameters["ParentConnId"] = thisConnectionsMainConnectionId;
            }
            else
            {
                neueVerbindung.SpecialParameters.Add("ParentConnId", thisConnectionsMainConnectionId);
            }

            // Display-Eigenschaften setzen
            DisplayProperties neuDisplayProps = (DisplayProperties)this.m_ConnectionParams.DisplayProperties.Clone();

            // Zusammenstellung ConnectionParameter-Objekt
            neueVerbindung.BaseItem = _baseItem;
            neueVerbindung.ConnectionProperties = connProp;
            neueVerbindung.DisplayProperties = neuDisplayProps;
            neueVerbindung.ConnPlace = neuDisplayProps.ConnectionPlace;
            
            if (neueVerbindung.Properties == null)
                neueVerbindung.Properties = new List<object>();

            neueVerbindung.Properties.Add(_baseItem);
            neueVerbindung.Properties.Add(connProp);
            neueVerbindung.Properties.Add(propertyGroup);
            neueVerbindung.Properties.Add(neuDisplayProps);

            // Neue Verbindung starten
            IConnectionDocument connDoc = null;
            // The manager returns the new document through the ref parameter; its client control
            // must be an HttpClientControl and its ie field must be set, since both are used
            // below.
            ConnectionManagerAccessor.ConnectionManager.Connect(neueVerbindung, ref connDoc);

            // Launch sub window
            HttpClientControl htmlClient = (HttpClientControl)connDoc.ClientControl;
            // After the sub-window connects, its COM browser is registered as a browser and its
            // Application object is returned through ppDisp, so IE loads the new window's content
            // into that control; Cancel is left false.
            htmlClient.Connect(neueVerbindung, null);

            // Set "RegisterAsBrowser" of the new InternetExplorer instance
            htmlClient.ie.RegisterAsBrowser = true;

            // Return in the interface the new browser window.
            ppDisp = htmlClient.ie.Application;

            // Disconnect Subwindow when the Main Window is disconnected.
            this.m_subWindows.Add(connDoc);
        }

        #endregion Private Methoden

        /// <summary>
        /// Fixes HTTP-Menu
        /// </summary>
        private void FixHttpMenu()
        {
            // The UrlTextbox should only be enabled for the side views (internal web links etc.)
            var hideUrlTextbox = (m_ConnectionParams.BaseItem.ItemId == Guid.Empty
                                  || m_ConnectionParams.BaseItem.ItemId == ConnectionManager.ID_FOR_INTERNAL_WEBLINKS
                                  || m_ConnectionParams.BaseItem.ItemId == ConnectionManager.ID_FOR_INTERNAL_HELPLINKS);
            // The URL box is read-only when the connection id is empty or one of the two internal
            // link ids, and editable for all other connections; it is always visible.
            txtHttpUrl.ReadOnly = hideUrlTextbox;
            txtHttpUrl.Visible = true;

            // The values are read through the public properties, so a blank page shows the
            // configured start address, and back and forward are disabled until the browser
            // exists.
            var url = CurrentUrl;
            var backEnabled = CanGoBack;
            var forEnabled = this.CanGoForward;
            txtHttpUrl.Text = url;
            btnHttpBack.Enabled = backEnabled;
            btnHttpBack2.Enabled = backEnabled;
            btnHttpForward.Enabled = forEnabled;
            btnHttpForward2.Enabled = forEnabled;
        }
    }
}
