using System;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Security;
using System.Threading;
using System.Windows.Forms;

using CloudAdminAPI.Access;
using CloudAdminCommon.DataObjects;
using CloudAdminCommon.Helper;
using CloudAdminCommon.Interfaces;
using TD.SandDock;

namespace CloudAdminUI.DockControls
{
	/// <summary>
	/// Document of an external application item: starts the application (with the credentials
	/// given) and, where the item asks for it and Windows allows, hosts its main window in the
	/// tab; otherwise the tab says that the application runs in its own window. AppStarted is
	/// raised once the process runs, AppStopped when it ends, which also closes the tab.
	/// </summary>
	public class ExternalAppControl : UserControl, IExtAppDocument, IFloatExtension
	{
		[DllImport("user32.dll")]
		private static extern IntPtr SetParent(IntPtr hWndChild, IntPtr hWndNewParent);

		[DllImport("user32.dll")]
		private static extern int GetWindowLong(IntPtr hWnd, int nIndex);

		[DllImport("user32.dll")]
		private static extern int SetWindowLong(IntPtr hWnd, int nIndex, int dwNewLong);

		[DllImport("user32.dll")]
		private static extern bool MoveWindow(IntPtr hWnd, int x, int y, int width, int height, bool repaint);

		private const int GWL_STYLE = -16;
		private const int WS_CAPTION = 0x00C00000;
		private const int WS_THICKFRAME = 0x00040000;

		private Label labelInfo;
		private DockControl m_DockControl;
		private IntPtr m_HostedWindow = IntPtr.Zero;

		public event DocumentEventHandlerDelegate2 AppStarted;
		public event DocumentEventHandlerDelegate2 AppStopped;

		public ExternalAppControl()
		{
			labelInfo = new Label();
			labelInfo.Dock = DockStyle.Fill;
			labelInfo.TextAlign = ContentAlignment.MiddleCenter;
			Controls.Add(labelInfo);
			Resize += delegate { FitHostedWindow(); };
		}

		public ExtAppParameter ExternalAppParams { get; private set; }

		public Process ExtAppProcess { get; private set; }

		#region IFloatExtension Members

		public Icon FloatWindowIcon
		{
			get { return m_Icon; }
			set { m_Icon = value; }
		}
		private Icon m_Icon;

		#endregion

		/// <summary>
		/// Starts the application of the item in the window dockControl, without its arguments
		/// when noArgs is set, as the user of the credentials credId when it is set (Windows
		/// only). Throws when the application cannot be started.
		/// </summary>
		public void Start(ExtAppParameter extAppParams, DockControl dockControl, bool noArgs, Guid credId)
		{
			ExternalAppParams = extAppParams;
			m_DockControl = dockControl;
			ExtAppProperties props = extAppParams.ExtAppProperties ?? new ExtAppProperties();
			dockControl.Text = extAppParams.BaseItem.Text;

			ProcessStartInfo info = new ProcessStartInfo(props.Filename, noArgs ? string.Empty : props.Arguments);
			info.WorkingDirectory = props.WorkingDir;
			info.UseShellExecute = props.StartAsShellProcess;
			if (!Guid.Empty.Equals(credId) && Environment.OSVersion.Platform == PlatformID.Win32NT)
			{
				CredentialsProperties creds = StandardItemHelper.GetCredentials(credId).CredentialsProperties;
				if (creds != null)
				{
					info.UseShellExecute = false;
					info.UserName = creds.Username;
					info.Domain = creds.Domain;
					info.Password = new SecureString();
					foreach (char c in prileno.vSIT2.vSecureIT2.GetClearTextPassword(creds.Password))
						info.Password.AppendChar(c);
				}
			}

			Process process = new Process();
			process.StartInfo = info;
			process.EnableRaisingEvents = true;
			process.Exited += new EventHandler(process_Exited);
			try
			{
				process.Start();
			}
			catch (Exception ex)
			{
				throw new InvalidOperationException(Properties.Resources.MessageBox_ExtApp_CantStartApp_Error, ex);
			}
			ExtAppProcess = process;
			if (AppStarted != null)
				AppStarted(extAppParams.BaseItem.ItemId, this);
		}

		/// <summary>
		/// Hosts the main window of the started application in this control when the item asks
		/// for it and the platform allows it; waits for the window at most MaxWaitTimeIntegrate
		/// milliseconds, at least MinWaitTimeIntegrate.
		/// </summary>
		public void Grab(ExtAppParameter extAppParams)
		{
			ExtAppProperties props = extAppParams.ExtAppProperties ?? new ExtAppProperties();
			if (!props.TryToIntegrate || Environment.OSVersion.Platform != PlatformID.Win32NT)
			{
				labelInfo.Text = string.Format("{0} runs in its own window.", extAppParams.BaseItem.Text);
				return;
			}

			Thread.Sleep(Math.Max(0, props.MinWaitTimeIntegrate));
			DateTime end = DateTime.Now.AddMilliseconds(Math.Max(props.MaxWaitTimeIntegrate, props.MinWaitTimeIntegrate));
			IntPtr window = IntPtr.Zero;
			while (!ExtAppProcess.HasExited)
			{
				ExtAppProcess.Refresh();
				window = ExtAppProcess.MainWindowHandle;
				if (window != IntPtr.Zero || DateTime.Now > end)
					break;
				Thread.Sleep(100);
			}
			if (window == IntPtr.Zero)
			{
				labelInfo.Text = Properties.Resources.MessageBox_ExtApp_ExitedOrNoMainWindow_Error;
				MessagesAccessor.Messages.AddMessage(this, MessageTypes.Warning, Properties.Resources.MessageBox_ExtApp_ExitedOrNoMainWindow_Error);
				return;
			}
			labelInfo.Visible = false;
			m_HostedWindow = window;
			SetParent(window, Handle);
			SetWindowLong(window, GWL_STYLE, GetWindowLong(window, GWL_STYLE) & ~(WS_CAPTION | WS_THICKFRAME));
			FitHostedWindow();
		}

		private void FitHostedWindow()
		{
			if (m_HostedWindow != IntPtr.Zero)
				MoveWindow(m_HostedWindow, 0, 0, ClientSize.Width, ClientSize.Height, true);
		}

		/// <summary>
		/// Raised on a worker thread: handed to the UI thread where the control has a window.
		/// </summary>
		private void process_Exited(object sender, EventArgs e)
		{
			if (IsHandleCreated && !IsDisposed)
				BeginInvoke(new MethodInvoker(OnAppStopped));
			else
				OnAppStopped();
		}

		private void OnAppStopped()
		{
			m_HostedWindow = IntPtr.Zero;
			if (AppStopped != null)
				AppStopped(ExternalAppParams.BaseItem.ItemId, this);
			if (m_DockControl != null && m_DockControl.IsOpen)
				m_DockControl.Close();
		}

		/// <summary>
		/// A hosted application is asked to close with its tab.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && m_HostedWindow != IntPtr.Zero && !ExtAppProcess.HasExited)
				ExtAppProcess.CloseMainWindow();
			base.Dispose(disposing);
		}
	}
}
