/*
 * Hosts the Remote Desktop ActiveX client in a WinForms user control and exposes its settings,
 * drive and device redirection, error texts and events the same way whichever client version is
 * installed. The constructor creates the newest client wrapper that initializes, trying version 9
 * downward. It then asks that client's OCX for the newest non-scriptable interface, trying 5
 * downward. Properties and methods then go through GetValue, SetValue and CallMethod, which pick
 * the highest non-null field, hand a member name to Utils and log failures to ErrorLog. ActiveX
 * events are re-raised as this control's own events while NotifyEvents is true.
 */
using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.ComponentModel;
using System.Text;
using System.Collections.Generic;
using System.Drawing;
using Microsoft.Win32;
using MSTSCLib;

namespace PlugInRDP.RDPControl {
	/// <summary>
	/// The control holds at most one ActiveX child, added by whichever initializer succeeded. When
	/// none succeeded, reads return the fallback values of the GetValueAs helpers, and writes and
	/// method calls do nothing.
	/// </summary>
	public class RdpControl : System.Windows.Forms.UserControl {
		#region Constants

		/// <summary>
		/// Each flag is one bit of AdvancedSettings2.PerformanceFlags, so the display properties
		/// below set it with |= and clear it with &amp;= ~ without touching the other bits. A set
		/// DISABLE bit turns a feature off; a set ENABLE bit turns one on.
		/// </summary>
		private const int TS_PERF_DISABLE_NOTHING = 0;
		/// <summary>
		/// Example: starting from flags 0, hiding the wallpaper and the themes gives 1 | 8 = 9.
		/// Showing the wallpaper again gives 9 &amp; ~1 = 8.
		/// </summary>
		private const int TS_PERF_DISABLE_WALLPAPER = 1;
		private const int TS_PERF_DISABLE_FULLWINDOWDRAG = 2;
		private const int TS_PERF_DISABLE_MENUANIMATIONS = 4;
		private const int TS_PERF_DISABLE_THEMING = 8;
		private const int TS_PERF_ENABLE_ENHANCED_GRAPHICS = 16;
		private const int TS_PERF_DISABLE_CURSOR_SHADOW = 32;
		private const int TS_PERF_DISABLE_CURSORSETTINGS = 64;
		private const int TS_PERF_ENABLE_FONT_SMOOTHING = 128;
		private const int TS_PERF_ENABLE_DESKTOP_COMPOSITION = 256;
		/// <summary>
		/// Compared against Message.Msg in HandleWindowMessages; it is the only message that method
		/// acts on.
		/// </summary>
		private const int WM_DEVICECHANGE = 0x0219;
		#endregion

		#region Component Fields

		/// <summary>
		/// Designer container, released by Dispose only when it is non-null.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// After construction at most one of these nine wrappers is non-null.
		/// InitializeRdpClientAll stops at the first version that initializes, and each failed
		/// attempt sets its own field back to null. Every dispatcher below tests them from 9 down
		/// to the unnumbered one, so the newest live wrapper answers each call.
		/// </summary>
		private AxMSTSCLib.AxMsRdpClientNotSafeForScripting rdpClient;
		private AxMSTSCLib.AxMsRdpClient2NotSafeForScripting rdpClient2;
		private AxMSTSCLib.AxMsRdpClient3NotSafeForScripting rdpClient3;
		private AxMSTSCLib.AxMsRdpClient4NotSafeForScripting rdpClient4;
		private AxMSTSCLib.AxMsRdpClient5NotSafeForScripting rdpClient5;
		private AxMSTSCLib.AxMsRdpClient6NotSafeForScripting rdpClient6;
		private AxMSTSCLib.AxMsRdpClient7NotSafeForScripting rdpClient7;
		private AxMSTSCLib.AxMsRdpClient8NotSafeForScripting rdpClient8;
		private AxMSTSCLib.AxMsRdpClient9NotSafeForScripting rdpClient9;

		/// <summary>
		/// Filled from the active wrapper's OCX by InitializeNonScriptableAll, which also stops at
		/// the first success, so at most one is non-null. Drive and device collections, and the
		/// settings gated on NonScriptableClassVersion, need interface 3 or higher.
		/// </summary>
		private IMsRdpClientNonScriptable nonScriptable;
		private IMsRdpClientNonScriptable2 nonScriptable2;
		private IMsRdpClientNonScriptable3 nonScriptable3;
		private IMsRdpClientNonScriptable4 nonScriptable4;
		private IMsRdpClientNonScriptable5 nonScriptable5;

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
		protected override void Dispose(bool disposing) {
			// Only the designer container is disposed here. The ActiveX child sits in Controls and
			// is disposed by base.Dispose together with the other child controls.
			if (disposing && (components != null)) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Designer setup: font-based autoscaling and a name. The RDP child is not added here;
		/// BeginInitControl adds it while the constructor runs.
		/// </summary>
		private void InitializeComponent() {
			this.SuspendLayout();
			// 
			// RdpControl
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Name = "UserControl1";
			this.ResumeLayout(false);
		}
		#endregion

		#region Error Logging

		/// <summary>
		/// Created first in the constructor because every initializer, reflection wrapper and
		/// description lookup writes its failures here. It is never replaced afterwards.
		/// </summary>
		private ErrorLog m_errorLog;

		/// <summary>
		/// Gets the error log.
		/// </summary>
		[Browsable(false)]
		public ErrorLog ErrorLog {
			// Hidden from the property grid by Browsable(false). Callers read it after a silent
			// failure, since most wrappers here log instead of throwing.
			get { return m_errorLog; }
		}
		#endregion

		/// <summary>
		/// Tested by every rdpControl_ forwarding handler. While false, ActiveX events are dropped,
		/// and the out values pfAllowClose and pArcContinueStatus keep whatever the control put
		/// there.
		/// </summary>
		private bool m_notifyEvents = true;
		/// <summary>
		/// Holds the last value given to Password. The getter returns this copy and never reads the
		/// control, so it starts empty.
		/// </summary>
		private string m_password = string.Empty;
		/// <summary>
		/// Holds the last value given to FullscreenTitle; the getter returns this copy instead of
		/// reading FullScreenTitle from the control.
		/// </summary>
		private string m_fullscreenTitle = string.Empty;
		/// <summary>
		/// Holds the comma-joined add-in names last written by PluginsEnabled, such as "a,b,". The
		/// empty string is what makes PluginsEnabled report false.
		/// </summary>
		private string m_pluginDlls = string.Empty;
		/// <summary>
		/// Holds the last value given to TSGatewayPassword; the getter returns this copy and never
		/// reads GatewayPassword back.
		/// </summary>
		private string m_tsGatewayPassword = string.Empty;
		/// <summary>
		/// Changed only when the DisableConnectionBar setter passes its interface-version check, so
		/// it stays false on clients whose non-scriptable interface is below 5.
		/// </summary>
		private bool m_disableConnectionBar;

		/// <summary>
		/// Order matters. The error log must exist before the initializers write to it. The client
		/// chain must run before the non-scriptable chain, because the latter asks the active
		/// client for its OCX. A COMException from the last client fallback leaves this constructor
		/// as an exception.
		/// </summary>
		public RdpControl() {
			InitializeComponent();

			// Initialize the error log
			m_errorLog = new ErrorLog();

			// Create the correct RDP object
			InitializeRdpClientAll();
			// Create the correct NonScriptable object
			InitializeNonScriptableAll();
		}

		#region Initialization

		#region Setup Methods

		/// <summary>
		/// Tries each wrapper from newest to oldest and stops at the first that initializes.
		/// Example: if versions 9 and 8 fail but 7 succeeds, rdpClient9 and rdpClient8 are null,
		/// rdpClient7 holds the live control, and versions 6 to 1 are never constructed.
		/// </summary>
		private void InitializeRdpClientAll() {
			if (!InitializeRdpClient9()) {
				// Set to null to make sure no error occur where we try to call the methods
				rdpClient9 = null;
				if (!InitializeRdpClient8()) {
					// Set to null to make sure no error occur where we try to call the methods
					rdpClient8 = null;
					if (!InitializeRdpClient7()) {
						// Set to null to make sure no error occur where we try to call the methods
						rdpClient7 = null;
						if (!InitializeRdpClient6()) {
							// Set to null to make sure no error occur where we try to call the methods
							rdpClient6 = null;
							if (!InitializeRdpClient5()) {
								// Set to null to make sure no error occur where we try to call the methods
								rdpClient5 = null;
								if (!InitializeRdpClient4()) {
									// Set to null to make sure no error occur where we try to call the methods
									rdpClient4 = null;
									if (!InitializeRdpClient3()) {
										// Set to null to make sure no error occur where we try to call the methods
										rdpClient3 = null;
										if (!InitializeRdpClient2()) {
											// Set to null to make sure no error occur where we try to call the methods
											rdpClient2 = null;
											// Last resort. Unlike the numbered initializers it
											// returns nothing. For a COMException it throws a
											// generic exception that leaves the constructor. Any
											// other failure here is only logged and leaves all
											// nine fields null.
											InitializeRdpClient();
										}
									}
								}
							}
						}
					}
				}
			}
		}


		/// <summary>
		/// Uses the same newest-first scan for the non-scriptable interface; each attempt asks the
		/// active wrapper for its OCX again. If no wrapper was created, CallMethod returns null, so
		/// every attempt fails and logs, and all five fields stay null.
		/// </summary>
		private void InitializeNonScriptableAll() {
			if (!InitializeNonScriptable5()) {
				// Set to null to make sure no error occur where we try to call the methods
				nonScriptable5 = null;

				if (!InitializeNonScriptable4()) {
					// Set to null to make sure no error occur where we try to call the methods
					nonScriptable4 = null;

					if (!InitializeNonScriptable3()) {
						// Set to null to make sure no error occur where we try to call the methods
						nonScriptable3 = null;

						if (!InitializeNonScriptable2()) {
							// Set to null to make sure no error occur where we try to call the methods
							nonScriptable2 = null;

							InitializeNonScriptable();
						}
					}
				}
			}
		}
		/// <summary>
		/// Initializes the specified control.
		/// Because the rdp-control tends to crash when being initialized, this method is used
		/// to properly initialize them.
		/// </summary>
		/// <param name="ctrl">The control.</param>
		private bool BeginInitControl(Control ctrl) {
			// The result is always true: a failure leaves as a rethrown exception, not as a false
			// return.
			bool res = true;
			try {
				// The matching ResumeLayout sits in the calling initializer, which runs it on both
				// the success path and the failure path.
				SuspendLayout();

				// The child is parented here first, and the callers' Controls.Clear removes it
				// again after a failure.
				Controls.Add(ctrl);

				// controls crash if you access their handle without having created them
				ctrl.CreateControl();

				// Wait for the control to be properly created
				do {
					// Polls every 10 ms while pumping the message queue until Created turns true.
					// There is no timeout, so a control that never reports Created keeps the
					// constructor in this loop.
					System.Threading.Thread.Sleep(10);
					Application.DoEvents();
				} while (ctrl.Created == false);

			} catch (System.Exception ex) {
				// Logged here and rethrown so the caller's catch still nulls its field and clears
				// Controls. The numbered callers then report false; the unnumbered one may throw.
				m_errorLog.AddError("Error while BeginInitControl", ex);
				throw;
			}

			return res;
		}

		/// <summary>
		/// Called after the event handlers are attached. It does nothing, so the child counts as
		/// ready as soon as BeginInitControl returns.
		/// </summary>
		private void EndInitControl(Control ctrl) {
			// nothing to do here right now
		}

		/// <summary>
		/// Docks the child to fill this control, so the remote desktop area follows the container's
		/// size. The same values are applied to whichever version is created.
		/// </summary>
		private void SetControlValues(Control ctrl) {
			// 
			// rdpClient
			// 
			ctrl.Dock = DockStyle.Fill;
			ctrl.Enabled = true;
			ctrl.Location = new System.Drawing.Point(0, 0);
			ctrl.Name = "rdpCtrl";
			ctrl.TabIndex = 0;
		}

		/// <summary>
		/// Initializes the RDP client.
		/// </summary>
		private void InitializeRdpClient() {
			// Unlike the numbered initializers, this one has no return value and runs ResumeLayout
			// in a finally block.
			try {
				rdpClient = new AxMSTSCLib.AxMsRdpClientNotSafeForScripting();
				BeginInitControl(rdpClient);

				SetControlValues(rdpClient);

				// Setup Event Handling
				rdpClient.OnConnecting += new EventHandler(rdpControl_OnConnecting);
				// The same twelve handlers are attached for every client version, so subscribers
				// see the same events whichever wrapper is live.
				rdpClient.OnConnected += new EventHandler(rdpControl_OnConnected);
				rdpClient.OnDisconnected += new AxMSTSCLib.IMsTscAxEvents_OnDisconnectedEventHandler(rdpControl_OnDisconnected);
				rdpClient.OnRequestGoFullScreen += new EventHandler(rdpControl_OnRequestGoFullScreen);
				rdpClient.OnRequestLeaveFullScreen += new EventHandler(rdpControl_OnRequestLeaveFullScreen);
				rdpClient.OnRequestContainerMinimize += new EventHandler(rdpControl_OnRequestContainerMinimize);
				rdpClient.OnConfirmClose += new AxMSTSCLib.IMsTscAxEvents_OnConfirmCloseEventHandler(rdpControl_OnConfirmClose);
				rdpClient.OnFatalError += new AxMSTSCLib.IMsTscAxEvents_OnFatalErrorEventHandler(rdpControl_OnFatalError);
				rdpClient.OnEnterFullScreenMode += new EventHandler(rdpControl_OnEnterFullScreenMode);
				rdpClient.OnLoginComplete += new EventHandler(rdpControl_OnLoginComplete);
				rdpClient.OnLogonError += new AxMSTSCLib.IMsTscAxEvents_OnLogonErrorEventHandler(rdpControl_OnLogonError);
				rdpClient.OnAutoReconnecting += new AxMSTSCLib.IMsTscAxEvents_OnAutoReconnectingEventHandler(rdpControl_OnAutoReconnecting);

				EndInitControl(rdpClient); 
			} catch (Exception ex) {
				// The field is reset and the child removed, so RdpClassName and the dispatchers
				// treat this version as absent.
				rdpClient = null; // so we can see whether its got initialized or not
				Controls.Clear();

				m_errorLog.AddError("Error initializing RDP Control", ex);
				// Only a COMException becomes the generic exception that leaves the constructor.
				// Any other exception is logged and swallowed, leaving the control with no client
				// at all.
				if (ex is COMException)
					throw new System.Exception("Couldn't intialize RDP Control");
			} finally {
				// Runs on both paths and balances the SuspendLayout done inside BeginInitControl.
				ResumeLayout(false);
			}
		}

		/// <summary>
		/// Returns true once the wrapper is created, parented and wired to the handlers. On any
		/// exception it logs, drops the field and the child, and returns false, so
		/// InitializeRdpClientAll falls through to the next older version.
		/// </summary>
		private bool InitializeRdpClient2() {
			bool res = true;

			try {
				rdpClient2 = new AxMSTSCLib.AxMsRdpClient2NotSafeForScripting();
				if (rdpClient2 == null)
					return false;

				BeginInitControl(rdpClient2);

				SetControlValues(rdpClient2);

				// Setup Event Handling
				rdpClient2.OnConnecting += new EventHandler(rdpControl_OnConnecting);
				rdpClient2.OnConnected += new EventHandler(rdpControl_OnConnected);
				rdpClient2.OnDisconnected += new AxMSTSCLib.IMsTscAxEvents_OnDisconnectedEventHandler(rdpControl_OnDisconnected);
				rdpClient2.OnRequestGoFullScreen += new EventHandler(rdpControl_OnRequestGoFullScreen);
				rdpClient2.OnRequestLeaveFullScreen += new EventHandler(rdpControl_OnRequestLeaveFullScreen);
				rdpClient2.OnRequestContainerMinimize += new EventHandler(rdpControl_OnRequestContainerMinimize);
				rdpClient2.OnConfirmClose += new AxMSTSCLib.IMsTscAxEvents_OnConfirmCloseEventHandler(rdpControl_OnConfirmClose);
				rdpClient2.OnFatalError += new AxMSTSCLib.IMsTscAxEvents_OnFatalErrorEventHandler(rdpControl_OnFatalError);
				rdpClient2.OnEnterFullScreenMode += new EventHandler(rdpControl_OnEnterFullScreenMode);
				rdpClient2.OnLoginComplete += new EventHandler(rdpControl_OnLoginComplete);
				rdpClient2.OnLogonError += new AxMSTSCLib.IMsTscAxEvents_OnLogonErrorEventHandler(rdpControl_OnLogonError);
				rdpClient2.OnAutoReconnecting += new AxMSTSCLib.IMsTscAxEvents_OnAutoReconnectingEventHandler(rdpControl_OnAutoReconnecting);
			
				EndInitControl(rdpClient2);
			}
			catch (Exception ex) {
				rdpClient2 = null; // so we can see whether its got initialized or not
				// Removes the half-created child, so the next attempt starts from an empty
				// Controls collection and the control never holds two RDP children.
				Controls.Clear();
				res = false;

				m_errorLog.AddError("Error initializing RDP Control", ex);
			}
			// Placed outside the try so it runs after success and after failure alike, balancing
			// BeginInitControl's SuspendLayout.
			ResumeLayout(false);

			return res;
		}

		/// <summary>
		/// Same steps as InitializeRdpClient2 for version 3. Version 3 is the oldest wrapper for
		/// which ExtendedSettings returns an object.
		/// </summary>
		private bool InitializeRdpClient3() {
			bool res = true;

			try {
				rdpClient3 = new AxMSTSCLib.AxMsRdpClient3NotSafeForScripting();
				if (rdpClient3 == null)
					return false;

				BeginInitControl(rdpClient3);

				SetControlValues(rdpClient3);

				// Setup Event Handling
				rdpClient3.OnConnecting += new EventHandler(rdpControl_OnConnecting);
				rdpClient3.OnConnected += new EventHandler(rdpControl_OnConnected);
				rdpClient3.OnDisconnected += new AxMSTSCLib.IMsTscAxEvents_OnDisconnectedEventHandler(rdpControl_OnDisconnected);
				rdpClient3.OnRequestGoFullScreen += new EventHandler(rdpControl_OnRequestGoFullScreen);
				rdpClient3.OnRequestLeaveFullScreen += new EventHandler(rdpControl_OnRequestLeaveFullScreen);
				rdpClient3.OnRequestContainerMinimize += new EventHandler(rdpControl_OnRequestContainerMinimize);
				rdpClient3.OnConfirmClose += new AxMSTSCLib.IMsTscAxEvents_OnConfirmCloseEventHandler(rdpControl_OnConfirmClose);
				rdpClient3.OnFatalError += new AxMSTSCLib.IMsTscAxEvents_OnFatalErrorEventHandler(rdpControl_OnFatalError);
				rdpClient3.OnEnterFullScreenMode += new EventHandler(rdpControl_OnEnterFullScreenMode);
				rdpClient3.OnLoginComplete += new EventHandler(rdpControl_OnLoginComplete);
				rdpClient3.OnLogonError += new AxMSTSCLib.IMsTscAxEvents_OnLogonErrorEventHandler(rdpControl_OnLogonError);
				rdpClient3.OnAutoReconnecting += new AxMSTSCLib.IMsTscAxEvents_OnAutoReconnectingEventHandler(rdpControl_OnAutoReconnecting);
			
				EndInitControl(rdpClient3);
			}
			catch (Exception ex) {
				rdpClient3 = null; // so we can see whether its got initialized or not
				Controls.Clear();
				res = false;

				m_errorLog.AddError("Error initializing RDP Control", ex);
			}
			ResumeLayout(false);

			return res;
		}

		/// <summary>
		/// Version 4 variant. With this or any older wrapper live, GetDisconnectErrorDescription
		/// uses the fixed classic table.
		/// </summary>
		private bool InitializeRdpClient4() {
			bool res = true;

			try {
				rdpClient4 = new AxMSTSCLib.AxMsRdpClient4NotSafeForScripting();
				if (rdpClient4 == null)
					return false;

				BeginInitControl(rdpClient4);

				SetControlValues(rdpClient4);

				// Setup Event Handling
				rdpClient4.OnConnecting += new EventHandler(rdpControl_OnConnecting);
				rdpClient4.OnConnected += new EventHandler(rdpControl_OnConnected);
				rdpClient4.OnDisconnected += new AxMSTSCLib.IMsTscAxEvents_OnDisconnectedEventHandler(rdpControl_OnDisconnected);
				rdpClient4.OnRequestGoFullScreen += new EventHandler(rdpControl_OnRequestGoFullScreen);
				rdpClient4.OnRequestLeaveFullScreen += new EventHandler(rdpControl_OnRequestLeaveFullScreen);
				rdpClient4.OnRequestContainerMinimize += new EventHandler(rdpControl_OnRequestContainerMinimize);
				rdpClient4.OnConfirmClose += new AxMSTSCLib.IMsTscAxEvents_OnConfirmCloseEventHandler(rdpControl_OnConfirmClose);
				rdpClient4.OnFatalError += new AxMSTSCLib.IMsTscAxEvents_OnFatalErrorEventHandler(rdpControl_OnFatalError);
				rdpClient4.OnEnterFullScreenMode += new EventHandler(rdpControl_OnEnterFullScreenMode);
				rdpClient4.OnLoginComplete += new EventHandler(rdpControl_OnLoginComplete);
				rdpClient4.OnLogonError += new AxMSTSCLib.IMsTscAxEvents_OnLogonErrorEventHandler(rdpControl_OnLogonError);
				rdpClient4.OnAutoReconnecting += new AxMSTSCLib.IMsTscAxEvents_OnAutoReconnectingEventHandler(rdpControl_OnAutoReconnecting);
			
				EndInitControl(rdpClient4);
			}
			catch (Exception ex) {
				rdpClient4 = null; // so we can see whether its got initialized or not
				Controls.Clear();
				res = false;

				m_errorLog.AddError("Error initializing RDP Control", ex);
			}
			ResumeLayout(false);

			return res;
		}

		/// <summary>
		/// Version 5 variant. Version 5 is the oldest wrapper whose own GetErrorDescription
		/// supplies disconnect texts.
		/// </summary>
		private bool InitializeRdpClient5() {
			bool res = true;

			try {
				rdpClient5 = new AxMSTSCLib.AxMsRdpClient5NotSafeForScripting();
				if (rdpClient5 == null)
					return false;

				BeginInitControl(rdpClient5);

				SetControlValues(rdpClient5);

				// Setup Event Handling
				rdpClient5.OnConnecting += new EventHandler(rdpControl_OnConnecting);
				rdpClient5.OnConnected += new EventHandler(rdpControl_OnConnected);
				rdpClient5.OnDisconnected += new AxMSTSCLib.IMsTscAxEvents_OnDisconnectedEventHandler(rdpControl_OnDisconnected);
				rdpClient5.OnRequestGoFullScreen += new EventHandler(rdpControl_OnRequestGoFullScreen);
				rdpClient5.OnRequestLeaveFullScreen += new EventHandler(rdpControl_OnRequestLeaveFullScreen);
				rdpClient5.OnRequestContainerMinimize += new EventHandler(rdpControl_OnRequestContainerMinimize);
				rdpClient5.OnConfirmClose += new AxMSTSCLib.IMsTscAxEvents_OnConfirmCloseEventHandler(rdpControl_OnConfirmClose);
				rdpClient5.OnFatalError += new AxMSTSCLib.IMsTscAxEvents_OnFatalErrorEventHandler(rdpControl_OnFatalError);
				rdpClient5.OnEnterFullScreenMode += new EventHandler(rdpControl_OnEnterFullScreenMode);
				rdpClient5.OnLoginComplete += new EventHandler(rdpControl_OnLoginComplete);
				rdpClient5.OnLogonError += new AxMSTSCLib.IMsTscAxEvents_OnLogonErrorEventHandler(rdpControl_OnLogonError);
				rdpClient5.OnAutoReconnecting += new AxMSTSCLib.IMsTscAxEvents_OnAutoReconnectingEventHandler(rdpControl_OnAutoReconnecting);
			
				EndInitControl(rdpClient5);
			}
			catch (Exception ex) {
				rdpClient5 = null; // so we can see whether its got initialized or not
				Controls.Clear();
				res = false;

				m_errorLog.AddError("Error initializing RDP Control", ex);
			}
			ResumeLayout(false);

			return res;
		}

		/// <summary>
		/// Version 6 variant. From this version up, RedirectClipboard uses
		/// AdvancedSettings6.RedirectClipboard instead of the inverted DisableRdpdr value. With
		/// this wrapper, ConnectToConsole reads AdvancedSettings7.
		/// </summary>
		private bool InitializeRdpClient6() {
			bool res = true;

			try {
				rdpClient6 = new AxMSTSCLib.AxMsRdpClient6NotSafeForScripting();
				if (rdpClient6 == null)
					return false;

				BeginInitControl(rdpClient6);

				SetControlValues(rdpClient6);

				// Setup Event Handling
				rdpClient6.OnConnecting += new EventHandler(rdpControl_OnConnecting);
				rdpClient6.OnConnected += new EventHandler(rdpControl_OnConnected);
				rdpClient6.OnDisconnected += new AxMSTSCLib.IMsTscAxEvents_OnDisconnectedEventHandler(rdpControl_OnDisconnected);
				rdpClient6.OnRequestGoFullScreen += new EventHandler(rdpControl_OnRequestGoFullScreen);
				rdpClient6.OnRequestLeaveFullScreen += new EventHandler(rdpControl_OnRequestLeaveFullScreen);
				rdpClient6.OnRequestContainerMinimize += new EventHandler(rdpControl_OnRequestContainerMinimize);
				rdpClient6.OnConfirmClose += new AxMSTSCLib.IMsTscAxEvents_OnConfirmCloseEventHandler(rdpControl_OnConfirmClose);
				rdpClient6.OnFatalError += new AxMSTSCLib.IMsTscAxEvents_OnFatalErrorEventHandler(rdpControl_OnFatalError);
				rdpClient6.OnEnterFullScreenMode += new EventHandler(rdpControl_OnEnterFullScreenMode);
				rdpClient6.OnLoginComplete += new EventHandler(rdpControl_OnLoginComplete);
				rdpClient6.OnLogonError += new AxMSTSCLib.IMsTscAxEvents_OnLogonErrorEventHandler(rdpControl_OnLogonError);
				rdpClient6.OnAutoReconnecting += new AxMSTSCLib.IMsTscAxEvents_OnAutoReconnectingEventHandler(rdpControl_OnAutoReconnecting);
			
				EndInitControl(rdpClient6);
			}
			catch (Exception ex) {
				rdpClient6 = null; // so we can see whether its got initialized or not
				Controls.Clear();
				res = false;

				m_errorLog.AddError("Error initializing RDP Control", ex);
			}
			ResumeLayout(false);

			return res;
		}
		/// <summary>
		/// Version 9 variant, tried first by InitializeRdpClientAll; when it succeeds, no older
		/// wrapper is constructed.
		/// </summary>
		private bool InitializeRdpClient9() {
			bool res = true;

			try {
				rdpClient9 = new AxMSTSCLib.AxMsRdpClient9NotSafeForScripting();
				if (rdpClient9 == null)
					return false;

				BeginInitControl(rdpClient9);

				SetControlValues(rdpClient9);

				// Setup Event Handling
				rdpClient9.OnConnecting += new EventHandler(rdpControl_OnConnecting);
				rdpClient9.OnConnected += new EventHandler(rdpControl_OnConnected);
				rdpClient9.OnDisconnected += new AxMSTSCLib.IMsTscAxEvents_OnDisconnectedEventHandler(rdpControl_OnDisconnected);
				rdpClient9.OnRequestGoFullScreen += new EventHandler(rdpControl_OnRequestGoFullScreen);
				rdpClient9.OnRequestLeaveFullScreen += new EventHandler(rdpControl_OnRequestLeaveFullScreen);
				rdpClient9.OnRequestContainerMinimize += new EventHandler(rdpControl_OnRequestContainerMinimize);
				rdpClient9.OnConfirmClose += new AxMSTSCLib.IMsTscAxEvents_OnConfirmCloseEventHandler(rdpControl_OnConfirmClose);
				rdpClient9.OnFatalError += new AxMSTSCLib.IMsTscAxEvents_OnFatalErrorEventHandler(rdpControl_OnFatalError);
				rdpClient9.OnEnterFullScreenMode += new EventHandler(rdpControl_OnEnterFullScreenMode);
				rdpClient9.OnLoginComplete += new EventHandler(rdpControl_OnLoginComplete);
				rdpClient9.OnLogonError += new AxMSTSCLib.IMsTscAxEvents_OnLogonErrorEventHandler(rdpControl_OnLogonError);
				rdpClient9.OnAutoReconnecting += new AxMSTSCLib.IMsTscAxEvents_OnAutoReconnectingEventHandler(rdpControl_OnAutoReconnecting);
			
				EndInitControl(rdpClient9);
			}
			catch (Exception ex) {
				rdpClient9 = null; // so we can see whether its got initialized or not
				Controls.Clear();
				res = false;

				m_errorLog.AddError("Error initializing RDP Control", ex);
			}
			ResumeLayout(false);

			return res;
		}
		/// <summary>
		/// Version 8 variant, tried only after version 9 has failed and been reset to null.
		/// </summary>
		private bool InitializeRdpClient8() {
			bool res = true;

			try {
				rdpClient8 = new AxMSTSCLib.AxMsRdpClient8NotSafeForScripting();
				if (rdpClient8 == null)
					return false;

				BeginInitControl(rdpClient8);

				SetControlValues(rdpClient8);

				// Setup Event Handling
				rdpClient8.OnConnecting += new EventHandler(rdpControl_OnConnecting);
				rdpClient8.OnConnected += new EventHandler(rdpControl_OnConnected);
				rdpClient8.OnDisconnected += new AxMSTSCLib.IMsTscAxEvents_OnDisconnectedEventHandler(rdpControl_OnDisconnected);
				rdpClient8.OnRequestGoFullScreen += new EventHandler(rdpControl_OnRequestGoFullScreen);
				rdpClient8.OnRequestLeaveFullScreen += new EventHandler(rdpControl_OnRequestLeaveFullScreen);
				rdpClient8.OnRequestContainerMinimize += new EventHandler(rdpControl_OnRequestContainerMinimize);
				rdpClient8.OnConfirmClose += new AxMSTSCLib.IMsTscAxEvents_OnConfirmCloseEventHandler(rdpControl_OnConfirmClose);
				rdpClient8.OnFatalError += new AxMSTSCLib.IMsTscAxEvents_OnFatalErrorEventHandler(rdpControl_OnFatalError);
				rdpClient8.OnEnterFullScreenMode += new EventHandler(rdpControl_OnEnterFullScreenMode);
				rdpClient8.OnLoginComplete += new EventHandler(rdpControl_OnLoginComplete);
				rdpClient8.OnLogonError += new AxMSTSCLib.IMsTscAxEvents_OnLogonErrorEventHandler(rdpControl_OnLogonError);
				rdpClient8.OnAutoReconnecting += new AxMSTSCLib.IMsTscAxEvents_OnAutoReconnectingEventHandler(rdpControl_OnAutoReconnecting);
			
				EndInitControl(rdpClient8);
			}
			catch (Exception ex) {
				rdpClient8 = null; // so we can see whether its got initialized or not
				Controls.Clear();
				res = false;

				m_errorLog.AddError("Error initializing RDP Control", ex);
			}
			ResumeLayout(false);

			return res;
		}
		/// <summary>
		/// Version 7 variant, tried after versions 9 and 8 fail. Like version 6, it makes
		/// ConnectToConsole read AdvancedSettings7.ConnectToAdministerServer.
		/// </summary>
		private bool InitializeRdpClient7() {
			bool res = true;

			try {
				rdpClient7 = new AxMSTSCLib.AxMsRdpClient7NotSafeForScripting();
				if (rdpClient7 == null)
					return false;

				BeginInitControl(rdpClient7);

				SetControlValues(rdpClient7);

				// Setup Event Handling
				rdpClient7.OnConnecting += new EventHandler(rdpControl_OnConnecting);
				rdpClient7.OnConnected += new EventHandler(rdpControl_OnConnected);
				rdpClient7.OnDisconnected += new AxMSTSCLib.IMsTscAxEvents_OnDisconnectedEventHandler(rdpControl_OnDisconnected);
				rdpClient7.OnRequestGoFullScreen += new EventHandler(rdpControl_OnRequestGoFullScreen);
				rdpClient7.OnRequestLeaveFullScreen += new EventHandler(rdpControl_OnRequestLeaveFullScreen);
				rdpClient7.OnRequestContainerMinimize += new EventHandler(rdpControl_OnRequestContainerMinimize);
				rdpClient7.OnConfirmClose += new AxMSTSCLib.IMsTscAxEvents_OnConfirmCloseEventHandler(rdpControl_OnConfirmClose);
				rdpClient7.OnFatalError += new AxMSTSCLib.IMsTscAxEvents_OnFatalErrorEventHandler(rdpControl_OnFatalError);
				rdpClient7.OnEnterFullScreenMode += new EventHandler(rdpControl_OnEnterFullScreenMode);
				rdpClient7.OnLoginComplete += new EventHandler(rdpControl_OnLoginComplete);
				rdpClient7.OnLogonError += new AxMSTSCLib.IMsTscAxEvents_OnLogonErrorEventHandler(rdpControl_OnLogonError);
				rdpClient7.OnAutoReconnecting += new AxMSTSCLib.IMsTscAxEvents_OnAutoReconnectingEventHandler(rdpControl_OnAutoReconnecting);
			
				EndInitControl(rdpClient7);
			}
			catch (Exception ex) {
				rdpClient7 = null; // so we can see whether its got initialized or not
				Controls.Clear();
				res = false;

				m_errorLog.AddError("Error initializing RDP Control", ex);
			}
			ResumeLayout(false);

			return res;
		}


		/// <summary>
		/// Takes the active wrapper's OCX and asks interop for its interface 5 pointer. If the OCX
		/// does not implement that interface the call throws; the error is logged and false moves
		/// the chain on to interface 4.
		/// </summary>
		private bool InitializeNonScriptable5() {
			try {
				IntPtr pUnk = IntPtr.Zero;
				// CallMethod runs GetOcx on the highest live wrapper with no arguments. With no
				// wrapper it returns null, and this call then throws into the catch.
				pUnk = Marshal.GetComInterfaceForObject(CallMethod("GetOcx", false, null), typeof(IMsRdpClientNonScriptable5));

				if (pUnk != IntPtr.Zero) {
					// GetObjectForIUnknown turns the raw pointer back into a managed object, cast
					// to the interface type that the dispatchers test.
					nonScriptable5 = (IMsRdpClientNonScriptable5)Marshal.GetObjectForIUnknown(pUnk);

					return true;
				}
			} catch (System.Exception ex) {
				m_errorLog.AddError("Error initializing Non Scriptable Interface", ex);
			}

			return false;
		}

		/// <summary>
		/// Interface 4 variant. Besides the drive and device collections, it passes the gate of
		/// PromptForCredentialsOnClient.
		/// </summary>
		private bool InitializeNonScriptable4() {
			try {
				IntPtr pUnk = IntPtr.Zero;
				pUnk = Marshal.GetComInterfaceForObject(CallMethod("GetOcx", false, null), typeof(IMsRdpClientNonScriptable4));

				if (pUnk != IntPtr.Zero) {
					nonScriptable4 = (IMsRdpClientNonScriptable4)Marshal.GetObjectForIUnknown(pUnk);

					return true;
				}
			} catch (System.Exception ex) {
				m_errorLog.AddError("Error initializing Non Scriptable Interface", ex);
			}

			return false;
		}

		/// <summary>
		/// Interface 3 variant. It is the oldest that provides drive and device collections and
		/// passes the gates of the connection-bar text, redirection-warning, credential-prompt,
		/// dynamic redirection and NLA settings.
		/// </summary>
		private bool InitializeNonScriptable3() {
			try {
				IntPtr pUnk = IntPtr.Zero;
				pUnk = Marshal.GetComInterfaceForObject(CallMethod("GetOcx", false, null), typeof(IMsRdpClientNonScriptable3));

				if (pUnk != IntPtr.Zero) {
					nonScriptable3 = (IMsRdpClientNonScriptable3)Marshal.GetObjectForIUnknown(pUnk);

					return true;
				}
			} catch (System.Exception ex) {
				m_errorLog.AddError("Error initializing Non Scriptable Interface", ex);
			}

			return false;
		}

		/// <summary>
		/// Interface 2 variant. With it or the unnumbered interface, drive and device lists come
		/// back empty and every setting gated on version 3 is skipped.
		/// </summary>
		private bool InitializeNonScriptable2() {
			try {
				IntPtr pUnk = IntPtr.Zero;
				pUnk = Marshal.GetComInterfaceForObject(CallMethod("GetOcx", false, null), typeof(IMsRdpClientNonScriptable2));

				if (pUnk != IntPtr.Zero) {
					nonScriptable2 = (IMsRdpClientNonScriptable2)Marshal.GetObjectForIUnknown(pUnk);

					return true;
				}
			} catch (System.Exception ex) {
				m_errorLog.AddError("Error initializing Non Scriptable Interface", ex);
			}

			return false;
		}

		/// <summary>
		/// Initializes the non scriptable interface
		/// </summary>
		private void InitializeNonScriptable() {
			// Final fallback. A failure here is only logged, so nonScriptable may stay null, which
			// leaves NonScriptableClassName at "none".
			try {
				IntPtr pUnk = IntPtr.Zero;
				pUnk = Marshal.GetComInterfaceForObject(CallMethod("GetOcx", false, null), typeof(IMsRdpClientNonScriptable));

				if (pUnk != IntPtr.Zero) {
					nonScriptable = (IMsRdpClientNonScriptable)Marshal.GetObjectForIUnknown(pUnk);
				}
			} catch (System.Exception ex) {
				m_errorLog.AddError("Error initializing Non Scriptable Interface", ex);
			}
		}

		#endregion

		#endregion

		/// <summary>
		/// A host has to forward its window messages here for device changes to reach the client.
		/// Only WM_DEVICECHANGE is acted on; every other message returns untouched.
		/// </summary>
		public void HandleWindowMessages( ref System.Windows.Forms.Message m)
		{
			if ( m.Msg == WM_DEVICECHANGE )
			{
				int intValue, lParamValue;
				IntPtr ptrValue = m.WParam;
				// Only the low 32 bits are kept: ToInt32 would throw on a 64-bit value that does not fit.
				intValue = unchecked((int)ptrValue.ToInt64());
				IntPtr lParamPtr = m.LParam;
				lParamValue = unchecked((int)lParamPtr.ToInt64());

				string methodName = "NotifyRedirectDeviceChange";
				bool bNonScriptable = true;
				// The client's method takes the wParam as uint and the lParam as int, so both are
				// boxed in those types for the reflection call; a wParam of 7 is passed as 7u.
				object[] parameters = new object[2] {(uint)intValue, lParamValue};

				// Routed to the highest non-scriptable interface. If none exists, the call does
				// nothing; a failure is logged and rethrown only when ThrowReflectionErrors is
				// true.
				CallMethod(methodName, bNonScriptable, parameters);
			}
		}

		#region Drives and Devices

		// Drives

		private List<RdpDrive> GetRdpDrives() {
			// Rescans with dynamic true first, so drives attached since the last read are in the
			// collection before it is counted.
			RescanDrives(true);

			IMsRdpDriveCollection driveCollection = GetDriveCollection();

			List<RdpDrive> drives = new List<RdpDrive>();
			// Returns an empty list, never null, when the interface is below 3 or no drive is
			// present.
			if (driveCollection == null || driveCollection.DriveCount < 1)
				return drives;

			// Each pass fetches the collection again through FindDriveByIndex. The loop index
			// becomes the position stored in the RdpDrive.
			for (int i = 0; i < driveCollection.DriveCount; i++) {
				IMsRdpDrive drive = FindDriveByIndex(i);

				RdpDrive res = new RdpDrive(drive, i);
				drives.Add(res);
			}

			return drives;
		}

		/// <summary>
		/// Writes each entry's Redirect value back to the live drive that has the same name. Null
		/// entries and names the collection no longer holds are skipped, and below interface 3
		/// nothing is written.
		/// </summary>
		private void SetRdpDrives(List<RdpDrive> rdpDrives) {
			if (nonScriptable5 != null || nonScriptable4 != null || nonScriptable3 != null) {
				IMsRdpDrive drive;

				foreach (RdpDrive rdpDrive in rdpDrives) {
					if (rdpDrive != null) {
						drive = FindDriveByName(rdpDrive.Name);
						if (drive != null)
							drive.RedirectionState = rdpDrive.Redirect;
					}
				}
			}
		}

		// Devices
		private List<RdpDevice> GetRdpDevices() {
			// Same rescan-then-read pattern as GetRdpDrives, applied to Plug and Play devices.
			RescanDevices(true);

			IMsRdpDeviceCollection deviceCollection = GetDeviceCollection();

			List<RdpDevice> devices = new List<RdpDevice>();
			// Returns an empty list when there is no device collection or it holds no device.
			if (deviceCollection == null || deviceCollection.DeviceCount < 1)
				return devices;

			for (int i = 0; i < deviceCollection.DeviceCount; i++) {
				IMsRdpDevice device = FindDeviceByIndex(i);

				RdpDevice res = new RdpDevice(device, i);
				devices.Add(res);
			}

			return devices;
		}

		/// <summary>
		/// Matches by InstanceId through the collection's own lookup, not by friendly name. Below
		/// interface 3 the list is ignored.
		/// </summary>
		private void SetRdpDevices(List<RdpDevice> rdpDevices) {
			if (nonScriptable5 != null || nonScriptable4 != null || nonScriptable3 != null) {
				IMsRdpDevice device;

				foreach (RdpDevice rdpDevice in rdpDevices) {
					if (rdpDevice != null) {
						device = FindDeviceById(rdpDevice.InstanceId);
						if (device != null)
							device.RedirectionState = rdpDevice.Redirect;
					}
				}
			}
		}

		// Common functions

		private IMsRdpDrive FindDriveByName(string name) {
			// Linear scan comparing lowercased names, so "Data" and "DATA" match. The first match
			// wins, and null comes back when there is no collection or no match.
			IMsRdpDriveCollection drives = GetDriveCollection();
			if (drives != null) {
				for (int i = 0; i < drives.DriveCount; i++) {
					IMsRdpDrive drive = FindDriveByIndex(i);
					if (drive != null && drive.Name.ToLower() == name.ToLower())
						return drive;
				}
			}

			return null;
		}



		/// <summary>
		/// The int index is cast to uint for the COM accessor. Returns null only when there is no
		/// drive collection.
		/// </summary>
		private IMsRdpDrive FindDriveByIndex(int index) {
			IMsRdpDriveCollection drives = GetDriveCollection();
			IMsRdpDrive drive = null;

			if (drives != null)
				drive = drives.get_DriveByIndex((uint)index);

			return drive;
		}



		/// <summary>
		/// Same case-insensitive linear scan as FindDriveByName, but over the devices' FriendlyName
		/// values.
		/// </summary>
		private IMsRdpDevice FindDeviceByName(string name) {
			IMsRdpDeviceCollection devices = GetDeviceCollection();
			if (devices != null) {
				for (int i = 0; i < devices.DeviceCount; i++) {
					IMsRdpDevice drive = FindDeviceByIndex(i);
					if (drive != null && drive.FriendlyName.ToLower() == name.ToLower())
						return drive;
				}
			}

			return null;
		}


		/// <summary>
		/// The lookup is left to the collection's DeviceById accessor. Returns null when there is
		/// no device collection.
		/// </summary>
		private IMsRdpDevice FindDeviceById(string id) {
			IMsRdpDeviceCollection devices = GetDeviceCollection();
			IMsRdpDevice device = null;

			if (devices != null)
				device = devices.get_DeviceById(id);
			return device;
		}


		/// <summary>
		/// The index is cast to uint for the COM accessor. Returns null when the interface is below
		/// 3.
		/// </summary>
		private IMsRdpDevice FindDeviceByIndex(int index) {
			IMsRdpDeviceCollection devices = GetDeviceCollection();
			IMsRdpDevice device = null;

			if (devices != null)
				device = devices.get_DeviceByIndex((uint)index);
			return device;
		}



		// General Purpose functions

		private void RescanDevices(bool dynamic) {
			// The flag is passed straight to the collection's RescanDevices, and GetRdpDevices
			// always passes true. Without a collection this does nothing.
			IMsRdpDeviceCollection devices = GetDeviceCollection();

			if (devices != null) {
				devices.RescanDevices(dynamic);
			}
		}



		/// <summary>
		/// Drive counterpart of RescanDevices. GetRdpDrives calls it with true before every
		/// listing.
		/// </summary>
		private void RescanDrives(bool dynamic) {
			IMsRdpDriveCollection drives = GetDriveCollection();

			if (drives != null) {
				drives.RescanDrives(dynamic);
			}
		}



		/// <summary>
		/// Prefers the newest interface. Interfaces 2 and 1 yield null, which every caller treats
		/// as having no devices.
		/// </summary>
		private IMsRdpDeviceCollection GetDeviceCollection() {
			if (nonScriptable5 != null)
				return nonScriptable5.DeviceCollection;
			if (nonScriptable4 != null)
				return nonScriptable4.DeviceCollection;
			if (nonScriptable3 != null)
				return nonScriptable3.DeviceCollection;

			// Older versions don't have this
			return null;
		}



		/// <summary>
		/// Drive counterpart of GetDeviceCollection: interfaces 5, 4 and 3 provide it, and older
		/// ones give null.
		/// </summary>
		private IMsRdpDriveCollection GetDriveCollection() {
			if (nonScriptable5 != null)
				return nonScriptable5.DriveCollection;
			if (nonScriptable4 != null)
				return nonScriptable4.DriveCollection;
			if (nonScriptable3 != null)
				return nonScriptable3.DriveCollection;

			// Older versions don't have this
			return null;
		}
		#endregion

		#region Events

		/// <summary>
		/// Turning this off silences every forwarded event without detaching the handlers from the
		/// ActiveX control, so turning it back on takes effect at once.
		/// </summary>
		[Category("		RDP Control Settings")]
		[Description("Specifies whether to retrieve events raised by the RDP control.")]
		public bool NotifyEvents {
			get { return m_notifyEvents; }
			set { m_notifyEvents = value; }
		}

		#region OnFatalError

		// Define the OnFatalErrorEventArgs class

		public class OnFatalErrorEventArgs {
			/// <summary>
			/// Stays -1 when the arguments are built with the parameterless constructor, so -1
			/// means no code was supplied.
			/// </summary>
			private int m_errorCode;

			public OnFatalErrorEventArgs() {
				m_errorCode = -1;
			}

			public OnFatalErrorEventArgs(int errorCode) {
				m_errorCode = errorCode;
			}

			public int ErrorCode {
				get { return m_errorCode; }
				set { m_errorCode = value; }
			}
		}

		// Define the OnFatalError event handler.

		public delegate void OnFatalErrorEventHandler(object sender, OnFatalErrorEventArgs e);

		// Define the event.

		public event OnFatalErrorEventHandler OnFatalError;

		/// <summary>
		/// Forwards the control's fatal error code, with this control as sender.
		/// GetFatalErrorDescription maps the code to text.
		/// </summary>
		private void rdpControl_OnFatalError(object sender, AxMSTSCLib.IMsTscAxEvents_OnFatalErrorEvent e) {
			if (OnFatalError != null && m_notifyEvents) {
				OnFatalError(this, new OnFatalErrorEventArgs(e.errorCode));
			}
		}
		#endregion

		#region OnConfirmClose
		/// <summary>
		/// Returning true allows the close. With several subscribers, only the last one's return
		/// value reaches the control, as with any multicast delegate.
		/// </summary>
		public delegate bool OnConfirmCloseEventHandler(object sender, EventArgs e);

		public event OnConfirmCloseEventHandler OnConfirmClose;

		private void rdpControl_OnConfirmClose(object sender, AxMSTSCLib.IMsTscAxEvents_OnConfirmCloseEvent e) {
			if (OnConfirmClose != null && m_notifyEvents) {
				// Writes the subscriber's answer into the ActiveX out parameter. When no one
				// subscribed or NotifyEvents is false, pfAllowClose keeps the control's own value.
				e.pfAllowClose = OnConfirmClose(this, new EventArgs());
			}
		}
		#endregion

		#region OnRequestContainerMinimize
		public event EventHandler OnRequestContainerMinimize;

		private void rdpControl_OnRequestContainerMinimize(object sender, EventArgs e) {
			if (OnRequestContainerMinimize != null && m_notifyEvents) {
				// Forwards the original sender, the ActiveX wrapper, rather than this control,
				// unlike the other parameterless events.
				OnRequestContainerMinimize(sender, e);
			}
		}
		#endregion

		#region OnRequestGoFullScreen
		public event EventHandler OnRequestGoFullScreen;

		private void rdpControl_OnRequestGoFullScreen(object sender, EventArgs e) {
			if (OnRequestGoFullScreen != null && m_notifyEvents) {
				OnRequestGoFullScreen(this, e);
			}
		}
		#endregion

		#region OnRequestLeaveFullScreen
		public event EventHandler OnRequestLeaveFullScreen;

		private void rdpControl_OnRequestLeaveFullScreen(object sender, EventArgs e) {
			if (OnRequestLeaveFullScreen != null && m_notifyEvents) {
				OnRequestLeaveFullScreen(this, e);
			}
		}
		#endregion

		#region OnDisconnected

		// Define the OnDisconnectedEventArgs class

		public class OnDisconnectedEventArgs {
			/// <summary>
			/// Stays -1 when no reason is passed to the constructor.
			/// </summary>
			private int m_disconnectReason;

			public OnDisconnectedEventArgs() {
				m_disconnectReason = -1;
			}

			public OnDisconnectedEventArgs(int disconnectReason) {
				m_disconnectReason = disconnectReason;
			}

			public int DisconnectReason {
				get { return m_disconnectReason; }
				set { m_disconnectReason = value; }
			}
		}

		// Define the OnDisconnected event handler.

		public delegate void OnDisconnectedEventHandler(object sender, OnDisconnectedEventArgs e);

		// Define the event.

		public event OnDisconnectedEventHandler OnDisconnected;

		private void rdpControl_OnDisconnected(object sender, AxMSTSCLib.IMsTscAxEvents_OnDisconnectedEvent e) {
			if (OnDisconnected != null && m_notifyEvents) {
				// The reason carried here can be turned into text with
				// GetDisconnectErrorDescription.
				OnDisconnected(this, new OnDisconnectedEventArgs(e.discReason));
			}
		}
		#endregion

		#region OnConnecting
		public event EventHandler OnConnecting;

		private void rdpControl_OnConnecting(object sender, EventArgs e) {
			if (OnConnecting != null && m_notifyEvents) {
				OnConnecting(this, e);
			}
		}
		#endregion

		#region OnConnected
		public event EventHandler OnConnected;

		private void rdpControl_OnConnected(object sender, EventArgs e) {
			if (OnConnected != null && m_notifyEvents) {
				OnConnected(this, e);
			}
		}
		#endregion

		#region OnLogonError

		// Define the OnLogonErrorEventArgs class

		public class OnLogonErrorEventArgs {
			/// <summary>
			/// Stays -1 when no code is passed to the constructor.
			/// </summary>
			private int m_errorCode;

			public OnLogonErrorEventArgs() {
				m_errorCode = -1;
			}

			public OnLogonErrorEventArgs(int errorCode) {
				m_errorCode = errorCode;
			}

			public int ErrorCode {
				get { return m_errorCode; }
				set { m_errorCode = value; }
			}
		}

		// Define the OnLogonError event handler.

		public delegate void OnLogonErrorEventHandler(object sender, OnLogonErrorEventArgs e);

		// Define the event.

		public event OnLogonErrorEventHandler OnLogonError;

		private void rdpControl_OnLogonError(object sender, AxMSTSCLib.IMsTscAxEvents_OnLogonErrorEvent e) {
			if (OnLogonError != null && m_notifyEvents) {
				// Logon error codes map to text through GetLogonErrorDescription; for example, -5
				// gives the Session Contention message.
				OnLogonError(this, new OnLogonErrorEventArgs(e.lError));
			}
		}
		#endregion

		#region OnLoginComplete
		public event EventHandler OnLoginComplete;

		private void rdpControl_OnLoginComplete(object sender, EventArgs e) {
			if (OnLoginComplete != null && m_notifyEvents) {
				OnLoginComplete(this, e);
			}
		} 
		#endregion

		#region OnEnterFullScreenMode
		public event EventHandler OnEnterFullScreenMode;

		private void rdpControl_OnEnterFullScreenMode(object sender, EventArgs e) {
			if (OnEnterFullScreenMode != null && m_notifyEvents) {
				OnEnterFullScreenMode(this, e);
			}
		}
		#endregion

		#region OnAutoReconnecting

		// Define the OnAutoReconnectingEventArgs class

		public class OnAutoReconnectingEventArgs {
			/// <summary>
			/// Both values stay -1 when the parameterless constructor is used.
			/// </summary>
			private int m_attemptCount;
			private int m_disconnectError;

			public OnAutoReconnectingEventArgs() {
				m_attemptCount = -1;
				m_disconnectError = -1;
			}

			public OnAutoReconnectingEventArgs(int attemptCount, int disconnectError) {
				m_attemptCount = attemptCount;
				m_disconnectError = disconnectError;
			}

			public int AttemptCount {
				get { return m_attemptCount; }
				set { m_attemptCount = value; }
			}

			public int DisconnectError {
				get { return m_disconnectError; }
				set { m_disconnectError = value; }
			}
		}

		/// <summary>
		/// The numeric order matters: the handler casts the chosen member to int, so Automatic,
		/// Stop and Manual reach the control as 0, 1 and 2.
		/// </summary>
		public enum AutoReconnectContinueState {
			Automatic,
			Stop,
			Manual
		}

		// Define the OnAutoReconnectingEventHandler event handler.

		public delegate AutoReconnectContinueState OnAutoReconnectingEventHandler(object sender, OnAutoReconnectingEventArgs e);

		// Define the event.

		public event OnAutoReconnectingEventHandler OnAutoReconnecting;

		private void rdpControl_OnAutoReconnecting(object sender, AxMSTSCLib.IMsTscAxEvents_OnAutoReconnectingEvent e) {
			if (OnAutoReconnecting != null && m_notifyEvents) {
				// The subscriber's choice becomes the control's continue status. The control's
				// disconnectReason arrives in the arguments as DisconnectError.
				e.pArcContinueStatus = (int)OnAutoReconnecting(this, new OnAutoReconnectingEventArgs(e.attemptCount, e.disconnectReason));
			}
		}
		#endregion
		#endregion

		/// <summary>
		/// Uses the newest wrapper from version 9 down to 5, passing the given id and that
		/// wrapper's ExtendedDisconnectReason to its GetErrorDescription. With version 4 or older,
		/// or no wrapper, the fixed table in GetDisconnectErrorDescriptionClassic answers.
		/// Exceptions from the wrapper call are not caught here.
		/// </summary>
		public string GetDisconnectErrorDescription(int id) {
			string res = string.Empty;

			if (rdpClient9 != null)
				res = rdpClient9.GetErrorDescription((uint)id, (uint)rdpClient9.ExtendedDisconnectReason);
			else
				if (rdpClient8 != null)
					res = rdpClient8.GetErrorDescription((uint)id, (uint)rdpClient8.ExtendedDisconnectReason);
				else
					if (rdpClient7 != null)
						res = rdpClient7.GetErrorDescription((uint)id, (uint)rdpClient7.ExtendedDisconnectReason);
					else
						if (rdpClient6 != null)
							res = rdpClient6.GetErrorDescription((uint)id, (uint)rdpClient6.ExtendedDisconnectReason);
						else
							if (rdpClient5 != null)
								res = rdpClient5.GetErrorDescription((uint)id, (uint)rdpClient5.ExtendedDisconnectReason);
							else
				res = GetDisconnectErrorDescriptionClassic(id);

			return res;
		}

		/// <summary>
		/// Maps logon error codes to fixed texts. Codes 1 and -1073741276 share the
		/// expired-password text, and any unlisted code, 0 included, gives "Unknown Error".
		/// </summary>
		public string GetLogonErrorDescription(int id) {
			switch (id) {
				case -1073741276:
					return "The password is expired. The user must update their password to continue logging on.";
				case -1073741715:
					return "The attempted logon is not valid. This is due to either an incorrect user name or incorrect authentication information.";
				case -1073741714:
					return "The user name and authentication information are valid, but authentication was blocked due to restrictions on the user account, such as time-of-day restrictions.";
				case -7:
					return "Winlogon is displaying the Disconnect Refused dialog box.";
				case -6:
					return "Winlogon is displaying the No Permissions dialog box.";
				case -5:
					return "Winlogon is displaying the Session Contention dialog box.";
				case -4:
					return "Winlogon is displaying the Reconnect dialog box.";
				case -3:
					return "Winlogon is ending silently.";
				case -2:
					return "Winlogon is continuing with the logon process.";
				case -1:
					return "The user was denied access.";
				case 1:
					return "The password is expired. The user must update their password to continue logging on.";
				case 2:
					return "Another logon or post-logon error occurred. The Remote Desktop client displays a logon screen to the user.";
				case 3:
					return "The Remote Desktop client displays a dialog box that contains important information for the user.";
				default:
					return "Unknown Error";
			}
		}

		/// <summary>
		/// Builds a 4000-slot table on every call and fills only the listed reasons. An id from 0
		/// to 3999 without an entry returns null. Example: 264 gives "Connection timed Out", 265
		/// gives null, and 5000 gives "Unknown error".
		/// </summary>
		public string GetDisconnectErrorDescriptionClassic(int id) {
			// Look for the correct error reason
			string[] descs = new string[4000];

			// No info
			descs[0] = "No information is available";

			// Disc Reasons
			descs[1] = "Local disconnection";
			descs[2] = "Remote disconnection by user";
			descs[3] = "Remote disconnection by server";

			descs[260] = "DNS lookup failed";
			descs[262] = "Out of memory";
			descs[264] = "Connection timed Out";

			descs[516] = "Windows Sockets connect failed";
			descs[518] = "Out of memory";
			descs[520] = "Host not found";

			descs[772] = "Windows Sockets send call failed";
			descs[774] = "Out of memory";
			descs[776] = "The IP address specified is not valid";

			descs[1028] = "Windows Sockets recv call failed";
			descs[1030] = "Security data is not valid";
			descs[1032] = "Internal error";

			descs[1286] = "The encryption method specified is not valid";
			descs[1288] = "DNS lookup failed";

			descs[1540] = "Windows Sockets gethostbyname call failed";
			descs[1542] = "Server security data is not valid";
			descs[1544] = "Internal timer error";

			descs[1796] = "Time-out occurred";
			descs[1798] = "Failed to unpack server certificate";

			descs[2052] = "Bad IP address specified";
			descs[2054] = "Internal Security Error";
			descs[2056] = "License negotiation failed";

			descs[2308] = "Socket closed";
			descs[2310] = "Internal security error";
			descs[2312] = "Licensing time-out";

			descs[2566] = "Internal security error";

			descs[2822] = "Encryption error";
			descs[2824] = "Your session was taken by someone else";

			descs[3078] = "Decryption error";
			descs[3080] = "Decompression error";

			// Return the error description
			try {
				// Indexing throws for a negative id or one of 4000 or more; the catch logs that
				// and returns the fallback text.
				return descs[id];
			} catch (System.Exception ex) {
				m_errorLog.AddError("Error finding Disconnect Error Description", ex);
				return "Unknown error";
			}
		}
		/// <summary>
		/// Fixed texts for fatal error codes 0 to 7 and 100; every other code gives "Unknown
		/// Error".
		/// </summary>
		public string GetFatalErrorDescription(int id) {
			switch (id) {
				case 0:
					return "An unknown error has occurred";
				case 1:
					return "Internal error code 1";
				case 2:
					return "An out-of-memory error has occurred";
				case 3:
					return "A window-creation error has occurred";
				case 4:
					return "Internal error code 2";
				case 5:
					return "Internal error code 3 (invalid state)";
				case 6:
					return "Internal error code 4";
				case 7:
					return "An unrecoverable error has occurred during client connection";
				case 100:
					return "Winsock initialization error";
				default:
					return "Unknown Error";
			}
		}

		/// <summary>
		/// Gets the RDP Version of the RDP Host Control
		/// </summary>
		public static Version Version {
			// Static, so it works without an RdpControl: it builds a throwaway version-1 wrapper,
			// runs BeginInit, CreateControl and EndInit, and parses its Version string with
			// System.Version. Every failure, parse errors included, becomes one exception carrying
			// the cause as inner exception. The temporary control is disposed in every case.
			get {
				// Create temporary ActiveX control
				AxMSTSCLib.AxMsRdpClientNotSafeForScripting getInfoCtrl = null;
				try {
					getInfoCtrl = new AxMSTSCLib.AxMsRdpClientNotSafeForScripting();
					((ISupportInitialize)getInfoCtrl).BeginInit();
					((Control)getInfoCtrl).CreateControl();
					((ISupportInitialize)getInfoCtrl).EndInit();

					// Read version number property
					return new Version(getInfoCtrl.Version);
				} catch (System.Exception ex) {
					throw new System.Exception("Could not read RDP Version", ex);
				} finally {
					// Delete temporary object
					if (getInfoCtrl != null)
						getInfoCtrl.Dispose();
				}
			}
		}

		// Provide a version member
		private static int m_versionMajor = -1;
		/// <summary>
		/// Caches the major number in a static field, with -1 meaning not read yet. Until a read
		/// succeeds, every access builds the temporary control again, and a failure passes on the
		/// exception from Version.
		/// </summary>
		public static int VersionMajor {
			get {
				if (m_versionMajor == -1)
					m_versionMajor = RdpControl.Version.Major;
				return m_versionMajor;
			}
		}



		/// <summary>
		/// Reads the registry on every access. Returns true only when the SecurityProviders string
		/// contains "credssp.dll" and "tspkg" appears, in any letter case, in the multi-string
		/// Security Packages value under Lsa or, if not found there, under Lsa\OSConfig. Any
		/// exception ends in the outer catch with false.
		/// </summary>
		public static bool SupportsNLA {
			get {
				try {

					bool supported = false;

					RegistryKey rk = Microsoft.Win32.Registry.LocalMachine;
					rk = rk.OpenSubKey(@"SYSTEM\CurrentControlSet\Control\SecurityProviders", false);
					if (rk == null)
						return false;
					// A missing value yields the empty default, which returns false on the next
					// check.
					string CurrentSecurityProviders = rk.GetValue("SecurityProviders", "").ToString();
					if (CurrentSecurityProviders == string.Empty)
						return false;
					// Contains compares ordinally and is case-sensitive, so "CREDSSP.DLL" would
					// not count.
					if (!CurrentSecurityProviders.Contains("credssp.dll"))
						return false;

					rk = Microsoft.Win32.Registry.LocalMachine;
					rk = rk.OpenSubKey(@"SYSTEM\CurrentControlSet\Control\Lsa", false);
					if (rk == null)
						return false;

					object o = rk.GetValue("Security Packages", null);
					if (o != null) {
						try {
							// The cast succeeds only for a multi-string value. Any other type
							// throws; the inner catch swallows it, and supported stays false for
							// this key.
							string[] s = (string[])o;
							foreach (string S in s) {
								if (S.ToLower() == "tspkg") {
									supported = true;
									break;
								}
							}
						} catch (System.Exception) { }
					}
					if (!supported) {
						rk = Microsoft.Win32.Registry.LocalMachine;
						rk = rk.OpenSubKey(@"SYSTEM\CurrentControlSet\Control\Lsa\OSConfig", false);
						// If the OSConfig key does not exist, rk is null and this line throws into
						// the outer catch, which returns false.
						o = rk.GetValue("Security Packages", null);
						if (o != null) {
							try {
								string[] s = (string[])o;
								foreach (string S in s) {
									if (S.ToLower() == "tspkg") {
										supported = true;
										break;
									}
								}
							} catch (System.Exception) { }
						}
					}

					return supported;
				} catch (System.Exception) {
					return false;
				}
			}
		}
		#region C# ActiveX RDP Properties

		/// <summary>
		/// Gets the name of the class to be used for the RDP control
		/// </summary>
		[Category("		RDP Control Infos")]
		[Description("Gets the class name in use by the RDP control.")]
		public string RdpClassName {
			// Reports the wrapper type that the dispatchers use, checking from 9 downward, or
			// "none" when construction found no client.
			get {
				if (rdpClient9 != null)
					return typeof(AxMSTSCLib.AxMsRdpClient9NotSafeForScripting).Name;
				else
					if (rdpClient8 != null)
						return typeof(AxMSTSCLib.AxMsRdpClient8NotSafeForScripting).Name;
				else
						if (rdpClient7 != null)
							return typeof(AxMSTSCLib.AxMsRdpClient7NotSafeForScripting).Name;
				else
							if (rdpClient6 != null)
								return typeof(AxMSTSCLib.AxMsRdpClient6NotSafeForScripting).Name;
				else
								if (rdpClient5 != null)
									return typeof(AxMSTSCLib.AxMsRdpClient5NotSafeForScripting).Name;
				else
									if (rdpClient4 != null)
										return typeof(AxMSTSCLib.AxMsRdpClient4NotSafeForScripting).Name;
					else
										if (rdpClient3 != null)
											return typeof(AxMSTSCLib.AxMsRdpClient3NotSafeForScripting).Name;
					else
											if (rdpClient2 != null)
												return typeof(AxMSTSCLib.AxMsRdpClient2NotSafeForScripting).Name;
					else
												if (rdpClient != null)
													return typeof(AxMSTSCLib.AxMsRdpClientNotSafeForScripting).Name;
				

				return "none";
			}
		}

		/// <summary>
		/// Gets the version of the rdp class to be used for the RDP control
		/// </summary>
		[Category("		RDP Control Infos")]
		[Description("Gets the rdp class version in use by the RDP control.")]
		public int RdpClassVersion {
			// Parses the digits between "AxMsRdpClient" and "NotSafeForScripting", and does so
			// again on every access.
			get {
				string className = RdpClassName;

				try {
					string prefix = "AxMsRdpClient";
					string suffix = "NotSafeForScripting";

					// Example: "AxMsRdpClient9NotSafeForScripting" gives "9" and so 9. The
					// unnumbered class leaves an empty string. For "none", IndexOf returns -1, so
					// Substring starts at -1 + 13 = 12, past the end. Both cases throw, are logged
					// and return -1.
					string version = className.Substring(className.IndexOf(prefix) + prefix.Length);
					version = version.Substring(0, version.IndexOf(suffix));

					return Convert.ToInt32(version);
				} catch (System.Exception ex) {
					m_errorLog.AddError("Error parsing RDP Class Version", ex);
				}

				// This means we don't know, so can't do anything
				return -1;
			}
		}



		/// <summary>
		/// Gets the name of the class to be used for the NonScriptable interface
		/// </summary>
		[Category("		RDP Control Infos")]
		[Description("Gets the class name in use by the NonScriptable interface.")]
		public string NonScriptableClassName {
			get {
				if (nonScriptable5 != null)
					return typeof(IMsRdpClientNonScriptable5).Name;
				else
					if (nonScriptable4 != null)
						return typeof(IMsRdpClientNonScriptable4).Name;
				else
						if (nonScriptable3 != null)
							return typeof(IMsRdpClientNonScriptable3).Name;
				else
							if (nonScriptable2 != null)
								return typeof(IMsRdpClientNonScriptable2).Name;
				else
								if (nonScriptable != null)
									return typeof(IMsRdpClientNonScriptable).Name;

				return "none";
			}
		}

		/// <summary>
		/// Gets the version of the rdp class to be used for the NonScriptable interface
		/// </summary>
		[Category("		RDP Control Infos")]
		[Description("Gets the rdp class version in use by the NonScriptable interface.")]
		public int NonScriptableClassVersion {
			// Takes everything after "IMsRdpClientNonScriptable" and is recomputed on every
			// access. "IMsRdpClientNonScriptable5" gives 5. The unnumbered interface leaves an
			// empty string, and "none" gives a start index of -1 + 25 = 24. Both throw, are logged
			// and return -1, which fails every ">= 3" gate below.
			get {
				string className = NonScriptableClassName;

				try {
					string prefix = "IMsRdpClientNonScriptable";

					string version = className.Substring(className.IndexOf(prefix) + prefix.Length);

					return Convert.ToInt32(version);
				} catch (System.Exception ex) {
					m_errorLog.AddError("Error parsing Non Scriptable Class Version", ex);
				}

				// This means we don't know, so can't do anything
				return -1;
			}
		}
		/// <summary>
		/// Invokes Connect on the newest wrapper by reflection. Failures are logged and thrown only
		/// when ThrowReflectionErrors is true.
		/// </summary>
		public void Connect() {
			CallMethod("Connect", false, null);
		}
		/// <summary>
		/// Invokes Disconnect the same way; without a wrapper it does nothing.
		/// </summary>
		public void Disconnect() {
			CallMethod("Disconnect", false, null);
		}
		/// <summary>
		/// Only interface 5 offers the remote monitors' bounding box. Any other interface yields
		/// Rectangle.Empty, whose size is 0 by 0.
		/// </summary>
		public Rectangle GetRemoteMonitorBounds() {
			if (nonScriptable5 != null) {
				int left, top, width, height;
				nonScriptable5.GetRemoteMonitorsBoundingBox(out left, out top, out width, out height);

				Rectangle res = new Rectangle(left, top, width, height);

				return res;
			}
			else
				return Rectangle.Empty;
		}

		#region Function Wrappers

		/// <summary>
		/// Defaults to false, so reflection failures in SetValue and CallMethod are only logged
		/// unless a caller opts in.
		/// </summary>
		private bool m_throwReflectionErrors = false;

		/// <summary>
		/// If false, no exceptions are thrown when calls to SetValue/CallMethod fail.
		/// Instead the error is silently ignored.
		/// Errors are always logged to the ErrorLog class independently of this setting.
		/// </summary>
		public bool ThrowReflectionErrors {
			get { return m_throwReflectionErrors; }
			set { m_throwReflectionErrors = value; }
		}

		/// <summary>
		/// Shorthand that reads from the scriptable wrapper, not from the non-scriptable interface.
		/// </summary>
		private object GetValue(string property) {
			return GetValue(property, false);
		}

		/// <summary>
		/// With nonscriptable false, the name goes to the newest wrapper. With true, it goes to the
		/// newest non-scriptable interface together with that interface's type. Returns null when
		/// no matching field is set. Exceptions from Utils are not caught here; the GetValueAs
		/// helpers catch them.
		/// </summary>
		private object GetValue(string property, bool nonscriptable) {
			if (!nonscriptable) {
				if (rdpClient9 != null)
					return Utils.GetValue(rdpClient9, property);
				else
					if (rdpClient8 != null)
						return Utils.GetValue(rdpClient8, property);
				else
						if (rdpClient7 != null)
							return Utils.GetValue(rdpClient7, property);
				else
							if (rdpClient6 != null)
								return Utils.GetValue(rdpClient6, property);
				else
								if (rdpClient5 != null)
									return Utils.GetValue(rdpClient5, property);
				else
									if (rdpClient4 != null)
										return Utils.GetValue(rdpClient4, property);
					else
										if (rdpClient3 != null)
											return Utils.GetValue(rdpClient3, property);
					else
											if (rdpClient2 != null)
												return Utils.GetValue(rdpClient2, property);
					else
												if (rdpClient != null)
													return Utils.GetValue(rdpClient, property);
			}
			else {
				if (nonScriptable5 != null)
					return Utils.GetValue(nonScriptable5, property, typeof(IMsRdpClientNonScriptable5));
				else
					if (nonScriptable4 != null)
						return Utils.GetValue(nonScriptable4, property, typeof(IMsRdpClientNonScriptable4));
				else
						if (nonScriptable3 != null)
							return Utils.GetValue(nonScriptable3, property, typeof(IMsRdpClientNonScriptable3));
				else
							if (nonScriptable2 != null)
								return Utils.GetValue(nonScriptable2, property, typeof(IMsRdpClientNonScriptable2));
				else
								if (nonScriptable != null)
									return Utils.GetValue(nonScriptable, property, typeof(IMsRdpClientNonScriptable));
			}

			return null;
		}

		/// <summary>
		/// Casts the OCX of the newest wrapper, from version 9 down to 3, to
		/// IMsRdpExtendedSettings. With version 2, the unnumbered wrapper or no wrapper, the result
		/// is null.
		/// </summary>
		public IMsRdpExtendedSettings ExtendedSettings {
			get {
				IMsRdpExtendedSettings extendedSettings = null;

				if (this.rdpClient9 != null)
					extendedSettings = (IMsRdpExtendedSettings)this.rdpClient9.GetOcx();
				else
					if (this.rdpClient8 != null)
						extendedSettings = (IMsRdpExtendedSettings)this.rdpClient8.GetOcx();
				else
						if (this.rdpClient7 != null)
							extendedSettings = (IMsRdpExtendedSettings)this.rdpClient7.GetOcx();
				else
							if (this.rdpClient6 != null)
								extendedSettings = (IMsRdpExtendedSettings)this.rdpClient6.GetOcx();
				else
								if (this.rdpClient5 != null)
									extendedSettings = (IMsRdpExtendedSettings)this.rdpClient5.GetOcx();
				else
									if (this.rdpClient4 != null)
										extendedSettings = (IMsRdpExtendedSettings)this.rdpClient4.GetOcx();
					else
										if (this.rdpClient3 != null)
											extendedSettings = (IMsRdpExtendedSettings)this.rdpClient3.GetOcx();

				return extendedSettings;
			}
		}

		private bool GetValueAsBool(string property) {
			return GetValueAsBool(property, false);
		}

		/// <summary>
		/// Unboxes the result as bool. A null result or a value of another type throws, is logged
		/// and gives false, so false can also mean the value could not be read.
		/// </summary>
		private bool GetValueAsBool(string property, bool nonscriptable) {
			try {
				return (bool)GetValue(property, nonscriptable);
			} catch (System.Exception ex) {
				m_errorLog.AddError("GetValueAsBool(" + property + ", " + nonscriptable.ToString() + ") failed", ex);
				return false;
			}
		}

		private int GetValueAsInt(string property) {
			return GetValueAsInt(property, false);
		}

		/// <summary>
		/// Unboxing needs the exact boxed type, so a boxed uint or short makes this throw and
		/// return -1. The performance flag properties then start from -1, whose bits are all set.
		/// </summary>
		private int GetValueAsInt(string property, bool nonscriptable) {
			try {
				return (int)GetValue(property, nonscriptable);
			} catch (System.Exception ex) {
				m_errorLog.AddError("GetValueAsInt(" + property + ", " + nonscriptable.ToString() + ") failed", ex);
				return -1;
			}
		}

		private uint GetValueAsUint(string property) {
			return GetValueAsUint(property, false);
		}

		/// <summary>
		/// Falls back to uint.MaxValue. AuthenticationLevel, TSGatewayUsageMethod,
		/// SuperPanAccelerationFactor, NetworkConnectionType, AudioQuality and VideoPlayback test
		/// for it and substitute their own defaults.
		/// </summary>
		private uint GetValueAsUint(string property, bool nonscriptable) {
			try {
				return (uint)GetValue(property, nonscriptable);
			} catch (System.Exception ex) {
				m_errorLog.AddError("GetValueAsUint(" + property + ", " + nonscriptable.ToString() + ") failed", ex);
				return uint.MaxValue;
			}
		}

		private short GetValueAsShort(string property) {
			return GetValueAsShort(property, false);
		}

		/// <summary>
		/// Falls back to -1, which GetValueAsShortBool then reads as false.
		/// </summary>
		private short GetValueAsShort(string property, bool nonscriptable) {
			try {
				return (short)GetValue(property, nonscriptable);
			} catch (System.Exception ex) {
				m_errorLog.AddError("GetValueAsShort(" + property + ", " + nonscriptable.ToString() + ") failed", ex);
				return -1;
			}
		}

		private bool GetValueAsShortBool(string property) {
			return GetValueAsShortBool(property, false);
		}

		/// <summary>
		/// Only a short of exactly 1 counts as true; any other value, the -1 fallback included,
		/// gives false. This catch runs only if GetValueAsShort itself throws, since it already
		/// catches read errors.
		/// </summary>
		private bool GetValueAsShortBool(string property, bool nonscriptable) {
			try {
				return (GetValueAsShort(property, nonscriptable) == 1);
			} catch (System.Exception ex) {
				m_errorLog.AddError("GetValueAsShortBool(" + property + ", " + nonscriptable.ToString() + ") failed", ex);
				return false;
			}
		}

		private bool GetValueAsIntBool(string property) {
			return GetValueAsIntBool(property, false);
		}

		/// <summary>
		/// Int counterpart of GetValueAsShortBool, used for ContainerHandledFullScreen,
		/// BitmapPersistence and DisableRdpdr; the -1 fallback reads as false.
		/// </summary>
		private bool GetValueAsIntBool(string property, bool nonscriptable) {
			try {
				return (GetValueAsInt(property, nonscriptable) == 1);
			} catch (System.Exception ex) {
				m_errorLog.AddError("GetValueAsIntBool(" + property + ", " + nonscriptable.ToString() + ") failed", ex);
				return false;
			}
		}

		private bool GetValueAsUintBool(string property) {
			return GetValueAsUintBool(property, false);
		}

		/// <summary>
		/// Uint counterpart, used for GatewayCredSharing. The uint.MaxValue fallback is not 1 and
		/// so reads as false.
		/// </summary>
		private bool GetValueAsUintBool(string property, bool nonscriptable) {
			try {
				return (GetValueAsUint(property, nonscriptable) == 1);
			} catch (System.Exception ex) {
				m_errorLog.AddError("GetValueAsUintBool(" + property + ", " + nonscriptable.ToString() + ") failed", ex);
				return false;
			}
		}

		private string GetValueAsString(string property) {
			return GetValueAsString(property, false);
		}

		/// <summary>
		/// A reference cast, so a null result comes back as null rather than the empty string. Only
		/// a non-string value reaches the catch and returns string.Empty.
		/// </summary>
		private string GetValueAsString(string property, bool nonscriptable) {
			try {
				return (string)GetValue(property, nonscriptable);
			} catch (System.Exception ex) {
				m_errorLog.AddError("GetValueAsString(" + property + ", " + nonscriptable.ToString() + ") failed", ex);
				return string.Empty;
			}
		}

		private void SetValue(string property, object value) {
			SetValue(property, value, false);
		}

		/// <summary>
		/// Writes through the same version selection as GetValue. Any exception is logged and
		/// rethrown only when ThrowReflectionErrors is true. With no matching field, nothing is
		/// written and nothing is logged.
		/// </summary>
		private void SetValue(string property, object value, bool nonscriptable) {
			try {
				if (!nonscriptable) {
					if (rdpClient9 != null)
						Utils.SetValue(rdpClient9, property, value);
					else
						if (rdpClient8 != null)
							Utils.SetValue(rdpClient8, property, value);
					else
							if (rdpClient7 != null)
								Utils.SetValue(rdpClient7, property, value);
					else
								if (rdpClient6 != null)
									Utils.SetValue(rdpClient6, property, value);
					else
									if (rdpClient5 != null)
										Utils.SetValue(rdpClient5, property, value);
					else
										if (rdpClient4 != null)
											Utils.SetValue(rdpClient4, property, value);
						else
											if (rdpClient3 != null)
												Utils.SetValue(rdpClient3, property, value);
						else
												if (rdpClient2 != null)
													Utils.SetValue(rdpClient2, property, value);
						else
													if (rdpClient != null)
														Utils.SetValue(rdpClient, property, value);
				}
				else {
					if (nonScriptable5 != null)
						Utils.SetValue(nonScriptable5, property, value, typeof(IMsRdpClientNonScriptable5));
					if (nonScriptable4 != null)
						Utils.SetValue(nonScriptable4, property, value, typeof(IMsRdpClientNonScriptable4));
					if (nonScriptable3 != null)
						Utils.SetValue(nonScriptable3, property, value, typeof(IMsRdpClientNonScriptable3));
					if (nonScriptable2 != null)
						Utils.SetValue(nonScriptable2, property, value, typeof(IMsRdpClientNonScriptable2));
					else
						if (nonScriptable != null)
							Utils.SetValue(nonScriptable, property, value, typeof(IMsRdpClientNonScriptable));
				}
			} catch (System.Exception ex) {
				// Only the value's type name goes into the message, not the value itself.
				m_errorLog.AddError("SetValue(" + property + ", " + ((value != null) ? value.GetType().Name : "null") + ", " + nonscriptable.ToString() + ") failed", ex);
				if (m_throwReflectionErrors)
					throw;
			}
		}

		/// <summary>
		/// Invokes a method by name on the newest wrapper or, with nonscriptable true, on the
		/// newest non-scriptable interface. Returns the method's result, or null when no field is
		/// set or the call failed with ThrowReflectionErrors off.
		/// </summary>
		private object CallMethod(string method, bool nonscriptable, params object[] parameters) {
			try {
				if (!nonscriptable) {
					if (rdpClient9 != null)
						return Utils.CallMethod(rdpClient9, method, parameters);
					else
						if (rdpClient8 != null)
							return Utils.CallMethod(rdpClient8, method, parameters);
					else
							if (rdpClient7 != null)
								return Utils.CallMethod(rdpClient7, method, parameters);
					else
								if (rdpClient6 != null)
									return Utils.CallMethod(rdpClient6, method, parameters);
					else
									if (rdpClient5 != null)
										return Utils.CallMethod(rdpClient5, method, parameters);
					else
										if (rdpClient4 != null)
											return Utils.CallMethod(rdpClient4, method, parameters);
						else
											if (rdpClient3 != null)
												return Utils.CallMethod(rdpClient3, method, parameters);
						else
												if (rdpClient2 != null)
													return Utils.CallMethod(rdpClient2, method, parameters);
						else
													if (rdpClient != null)
														return Utils.CallMethod(rdpClient, method, parameters);
				}
				else {
					if (nonScriptable5 != null)
						return Utils.CallMethod(nonScriptable5, method, typeof(IMsRdpClientNonScriptable5), parameters);
					else
						if (nonScriptable4 != null)
							return Utils.CallMethod(nonScriptable4, method, typeof(IMsRdpClientNonScriptable4), parameters);
					else
							if (nonScriptable3 != null)
								return Utils.CallMethod(nonScriptable3, method, typeof(IMsRdpClientNonScriptable3), parameters);
					else
								if (nonScriptable2 != null)
									return Utils.CallMethod(nonScriptable2, method, typeof(IMsRdpClientNonScriptable2), parameters);
					else
									if (nonScriptable != null)
										return Utils.CallMethod(nonScriptable, method, typeof(IMsRdpClientNonScriptable), parameters);
				}
			} catch (System.Exception ex) {
				// Calling ToString on the array yields its type name, so the individual arguments
				// do not appear in the message.
				m_errorLog.AddError("CallMethod(" + method + ", " + nonscriptable.ToString() + ", " + ((parameters != null) ? parameters.ToString() : string.Empty) + ") failed", ex);
				if (m_throwReflectionErrors)
					throw;
			}

			return null;
		}
		#endregion

		#region Function Properties

		#region Connection Properties

		#region Connection Property
		[Category("	RDP Settings")]
		[Description("Retrieves the connection state of the current control.")]
		public bool IsConnected {
			// "Connected" is read as a short, and only 1 counts as connected. Any other value, or
			// a failed read, reports false.
			get { return GetValueAsShortBool("Connected"); }
		}
		#endregion

		#region Hostname Property
		[Category("	RDP Settings")]
		[Description("Specifies the name of the server to which the current control is connected.")]
		public string Hostname {
			// Maps directly onto the wrapper's Server property; an unreadable value comes back as
			// the empty string.
			get { return GetValueAsString("Server"); }
			set { SetValue("Server", value); }
		}
		#endregion

		#region Port Property
		[Category("	RDP Settings")]
		[Description("Specifies the connection port.")]
		public int Port {
			// Reads -1 when the port cannot be read, since that is the GetValueAsInt fallback.
			get { return GetValueAsInt("AdvancedSettings2.RDPPort"); }
			set { SetValue("AdvancedSettings2.RDPPort", value); }
		}
		#endregion

		#region ConnectToConsole Property
		[Category("	RDP Settings")]
		[Description("Specifies whether the control should attempt to connect to the console session of a server.")]
		public bool ConnectToConsole {
			// Reads AdvancedSettings7.ConnectToAdministerServer only when the version 7 or 6
			// wrapper is live. Versions 9 and 8, and 5 or older, read
			// AdvancedSettings2.ConnectToServerConsole.
			get {
				if (rdpClient7 != null || rdpClient6 != null)
					return GetValueAsBool("AdvancedSettings7.ConnectToAdministerServer");
				else
					return GetValueAsBool("AdvancedSettings2.ConnectToServerConsole");
			}
			// Both names are written in turn. With ThrowReflectionErrors off, a failure of the
			// first is only logged and the second still runs; with it on, the first failure ends
			// the setter.
			set {
				SetValue("AdvancedSettings7.ConnectToAdministerServer", value);
				SetValue("AdvancedSettings2.ConnectToServerConsole", value);
			}
		}
		#endregion

		#region Domain Property
		[Category("	RDP Settings")]
		[Description("Specifies the domain to which the current user logs on.")]
		public string Domain {
			get { return GetValueAsString("Domain"); }
			set { SetValue("Domain", value); }
		}
		#endregion

		#region Username Property
		[Category("	RDP Settings")]
		[Description("Specifies the user name logon credential.")]
		public string Username {
			get { return GetValueAsString("UserName"); }
			set { SetValue("UserName", value); }
		}
		#endregion

		#region Password Property
		[Category("	RDP Settings")]
		[Description("Specifies the password with which to connect.")]
		[PasswordPropertyText(true)]
		public string Password {
			get { return m_password; }
			set {
				// Written to AdvancedSettings2.ClearTextPassword first; the local copy that the
				// getter returns is updated afterwards.
				SetValue("AdvancedSettings2.ClearTextPassword", value);
				m_password = value;
			}
		}

		#endregion

		#region MaxReconnectAttempts Property
		[Category("	RDP Settings")]
		[Description("Specifies max reconnect attempts.")]
		public int MaxReconnectAttempts {
			// AdvancedSettings9 property; reads as -1 when it cannot be read.
			get { return GetValueAsInt("AdvancedSettings9.MaxReconnectAttempts"); }
			set { SetValue("AdvancedSettings9.MaxReconnectAttempts", value); }
		}
		#endregion

		#region Performance/Quality Properties
		[Category("	RDP Settings")]
		[Description("Specifies min Input Send Interval.")]
		public int MinInputSendInterval {
			// AdvancedSettings2 property; -1 on a failed read.
			get { return GetValueAsInt("AdvancedSettings2.minInputSendInterval"); }
			set { SetValue("AdvancedSettings2.minInputSendInterval", value); }
		}
		#endregion

		#endregion

		#region Display/UI Properties

		#region SmartSize Property
		[Category("	RDP Settings")]
		[Description("Specifies whether the display should be scaled to fit the client area of the control. Note that scroll bars do not appear when the SmartSizing property is enabled.")]
		public bool SmartSize {
			// Passed straight through as a bool on AdvancedSettings2.
			get { return GetValueAsBool("AdvancedSettings2.SmartSizing"); }
			set { SetValue("AdvancedSettings2.SmartSizing", value); }
		}
		#endregion

		#region Fullscreen Property
		[Category("	RDP Settings")]
		[Description("Determines whether the client control is in full-screen mode.")]
		public bool Fullscreen {
			// Reads and writes the wrapper's FullScreen bool directly. The control's own requests
			// to change mode arrive as OnRequestGoFullScreen and OnRequestLeaveFullScreen.
			get { return GetValueAsBool("FullScreen"); }
			set { SetValue("FullScreen", value); }
		}
		#endregion

		#region FullscreenTitle Property
		[Category("	RDP Settings")]
		[Description("Specifies the window title displayed when the control is in full-screen mode.")]
		public string FullscreenTitle {
			get { return m_fullscreenTitle; }
			set {
				// Sent to the control first and then cached; the getter returns the cache.
				SetValue("FullScreenTitle", value);
				m_fullscreenTitle = value;
			}
		}
		#endregion

		#region ConnectionBarText Property
		[Category("	RDP Settings")]
		[Description("Sets or retrieves the text to update the connection bar.")]
		public string ConnectionBarText {
			get {
				// Needs interface 3 or higher. Below that, get returns the empty string and set
				// does nothing.
				if (NonScriptableClassVersion >= 3)
					return GetValueAsString("ConnectionBarText", true);
				else
					return string.Empty;
			}
			set {
				if (NonScriptableClassVersion >= 3)
					SetValue("ConnectionBarText", value, true);
			}
		}
		#endregion

		#region DesktopWidth Property
		[Category("	RDP Settings")]
		[Description("Specifies the current control's width, in pixels, on the initial remote desktop.")]
		public int DesktopWidth {
			// Written to the wrapper's DesktopWidth; -1 when it cannot be read.
			get { return GetValueAsInt("DesktopWidth"); }
			set { SetValue("DesktopWidth", value); }
		}
		#endregion

		#region DesktopHeight Property
		[Category("	RDP Settings")]
		[Description("Specifies the current control's height, in pixels, on the initial remote desktop.")]
		public int DesktopHeight {
			// Written to the wrapper's DesktopHeight; -1 when it cannot be read.
			get { return GetValueAsInt("DesktopHeight"); }
			set { SetValue("DesktopHeight", value); }
		}
		#endregion

		#region HandleAsFullscreen Property
		[Category("	RDP Settings")]
		[Description("Specifies whether the container-handled full-screen mode is enabled.")]
		public bool HandleAsFullscreen {
			// Stored as int 1 or 0 and read back as true only for 1.
			get { return GetValueAsIntBool("AdvancedSettings2.ContainerHandledFullScreen"); }
			set { SetValue("AdvancedSettings2.ContainerHandledFullScreen", value ? 1 : 0); }
		}
		#endregion

		#region DisplayConnectionBar Property
		[Category("	RDP Settings")]
		[Description("Specifies whether to use the connection bar.")]
		public bool DisplayConnectionBar {
			// Passed through as a bool on AdvancedSettings2.DisplayConnectionBar.
			get { return GetValueAsBool("AdvancedSettings2.DisplayConnectionBar"); }
			set { SetValue("AdvancedSettings2.DisplayConnectionBar", value); }
		}
		#endregion

		#region PinConnectionBar Property
		[Category("	RDP Settings")]
		[Description("Specifies the state of the UI connection bar.")]
		public bool PinConnectionBar {
			// Passed through as a bool on AdvancedSettings2.PinConnectionBar.
			get { return GetValueAsBool("AdvancedSettings2.PinConnectionBar"); }
			set { SetValue("AdvancedSettings2.PinConnectionBar", value); }
		}
		#endregion

		#region DisableConnectionBar Property
		[Category("	RDP Settings")]
		[Description("Disables the Connection Bar.")]
		public bool DisableConnectionBar {
			get { return m_disableConnectionBar; }
			set { //Requires Microsoft Remote Desktop Connection 6.1.7600.16385 or greater.
				// Gated on interface 5. Below it the value is neither sent nor remembered, so the
				// getter keeps its previous state.
				if (NonScriptableClassVersion >= 5) {
					SetValue("DisableConnectionBar", value, true);
					m_disableConnectionBar = value;
				}
			}
		}
		#endregion

		#endregion

		#region Local Resources Properties

		#region Plugins Property
		[Category("	RDP Settings")]
		[Description("Specifies whether to use RDP Plugins or not.")]
		public bool PluginsEnabled {
			// Derived from the cached list, not read from the control: true whenever the last
			// successful enable found at least one add-in name.
			get {
				if (m_pluginDlls != string.Empty)
					return true;
				else
					return false;
			}
			// True reads the subkeys of the current user's Terminal Server Client Addins key,
			// appends each non-empty Name value plus a comma, and sends the string as
			// AdvancedSettings.PluginDlls. Two add-ins named a and b give "a,b,". If the key is
			// missing or no name is found, nothing is written and the previous list stays.
			set {
				if (value) {
					//get 64 bit plugins
					if (CommonHelper.Helper.OSHelper.GetPlatform() == CommonHelper.Helper.OSHelper.Platform.X64) {
						try {
							// On a 64-bit platform, the current-user hive is opened explicitly in
							// its 64-bit registry view.
							RegistryKey HKLMx64 = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64);
							RegistryKey rk = HKLMx64.OpenSubKey(@"SOFTWARE\Microsoft\Terminal Server Client\Default\Addins");
							StringBuilder sb = new StringBuilder();

							if (rk != null) {
								string[] subKeys = rk.GetSubKeyNames();
								foreach (string subKey in subKeys) {
									RegistryKey addinKey = rk.OpenSubKey(subKey, false);
									// A Name value that is not a string makes this cast throw. The
									// catch logs it, and the rest of the scan is abandoned.
									if (addinKey != null && (string)addinKey.GetValue("Name", string.Empty) != string.Empty) {
										sb.Append(addinKey.GetValue("Name") + ",");
									}
								}

								if (sb.Length > 0) {
									SetValue("AdvancedSettings.PluginDlls", sb.ToString());
									m_pluginDlls = sb.ToString();
								}
							}
						} catch (System.Exception ex) {
							m_errorLog.AddError("Error setting Plugins Enabled", ex);
						}
					}
					else {
						try {
							StringBuilder sb = new StringBuilder();

							// The other platforms read the same key through the default registry
							// view.
							RegistryKey rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Terminal Server Client\Default\Addins", false);

							if (rk != null) {
								string[] subKeys = rk.GetSubKeyNames();
								foreach (string subKey in subKeys) {
									RegistryKey addinKey = rk.OpenSubKey(subKey, false);
									if (addinKey != null && (string)addinKey.GetValue("Name", string.Empty) != string.Empty) {
										sb.Append(addinKey.GetValue("Name") + ",");
									}
								}

								if (sb.Length > 0) {
									SetValue("AdvancedSettings.PluginDlls", sb.ToString());
									m_pluginDlls = sb.ToString();
								}
							}
						} catch (System.Exception ex) {
							m_errorLog.AddError("Error setting Plugins Enabled", ex);
						}
					}
				}
				else {
					// False clears both the control setting and the cache, so PluginsEnabled reads
					// false afterwards.
					SetValue("AdvancedSettings.PluginDlls", string.Empty);
					m_pluginDlls = string.Empty;
				}
			}
		}
		#endregion



		#region RedirectClipboard Property
		[Category("	RDP Settings")]
		[Description("Sets or retrieves the configuration for clipboard redirection.")]
		public bool RedirectClipboard {
			// On the older path the result is the inverse of DisableRdpdr, so a DisableRdpdr of 0,
			// or a failed read giving -1, reports true.
			get {
				// This property has been replaced by AdvancedSettings6.RedirectClipboard but got some
				// ill effects when it was removed. 
				if (rdpClient9 != null || rdpClient8 != null || rdpClient7 != null || rdpClient6 != null)
					return GetValueAsBool("AdvancedSettings6.RedirectClipboard");
				else
					return !GetValueAsIntBool("AdvancedSettings2.DisableRdpdr");
			}
			// Mirrors the getter: on the older path, true writes DisableRdpdr 0 and false writes
			// 1.
			set {
				if (rdpClient9 != null || rdpClient8 != null || rdpClient7 != null || rdpClient6 != null)
					SetValue("AdvancedSettings6.RedirectClipboard", value);
				else
					SetValue("AdvancedSettings2.DisableRdpdr", value ? 0 : 1);
			}
		}
		#endregion

		#region RedirectPrinters Property
		[Category("	RDP Settings")]
		[Description("Specifies whether redirection of printers is allowed.")]
		public bool RedirectPrinters {
			// Passed through as a bool on AdvancedSettings2.
			get { return GetValueAsBool("AdvancedSettings2.RedirectPrinters"); }
			set { SetValue("AdvancedSettings2.RedirectPrinters", value); }
		}
		#endregion

		#region Compress Property
		[Category("	RDP Settings")]
		[Description("Specifies whether compression is enabled.")]
		public int Compress {
			// An int rather than a bool; -1 when it cannot be read.
			get { return GetValueAsInt("AdvancedSettings.Compress"); }
			set { SetValue("AdvancedSettings.Compress", value); }
		}
		#endregion

		#region RedirectPorts Property
		[Category("	RDP Settings")]
		[Description("Specifies whether redirection of local ports (for example, COM and LPT) is allowed.")]
		public bool RedirectPorts {
			get { return GetValueAsBool("AdvancedSettings2.RedirectPorts"); }
			set { SetValue("AdvancedSettings2.RedirectPorts", value); }
		}
		#endregion

		#region RedirectDrives Property
		[Category("	RDP Settings")]
		[Description("Specifies whether redirection of disk drives is allowed.")]
		public bool RedirectDrives {
			get { return GetValueAsBool("AdvancedSettings2.RedirectDrives"); }
			set { SetValue("AdvancedSettings2.RedirectDrives", value); }
		}
		#endregion

		#region RedirectDrivesDynamically Property
		[Category("	RDP Settings")]
		[Description("Specifies or retrieves whether dynamically attached Plug and Play (PnP) drives that are enumerated while in a session are available for redirection.")]
		public bool RedirectDrivesDynamically {
			get {
				// Returns false below interface 3 without asking the control.
				return (NonScriptableClassVersion >= 3) && GetValueAsBool("RedirectDynamicDrives", true);
			}
			set {
				if (NonScriptableClassVersion >= 3)
					SetValue("RedirectDynamicDrives", value, true);
			}
		}
		#endregion

		#region RedirectSmartCards Property
		[Category("	RDP Settings")]
		[Description("Specifies whether redirection of smart cards is allowed.")]
		public bool RedirectSmartCards {
			get { return GetValueAsBool("AdvancedSettings2.RedirectSmartCards"); }
			set { SetValue("AdvancedSettings2.RedirectSmartCards", value); }
		}
		#endregion

		#region RedirectAudio Property

		/// <summary>
		/// The numeric values are what the setter sends as int to AudioRedirectionMode.
		/// </summary>
		public enum RemoteAudioPlaybackMode {
			Redirect = 0, // .enable audio redirection
			PlayOnServer = 1, // .play audio on the remote computer
			None = 2, // .disable audio redirection
		}

		[Category("	RDP Settings")]
		[Description("Sets and retrieves the audio redirection mode and different audio redirection options.")]
		public RemoteAudioPlaybackMode RedirectAudio {
			// The int is cast straight to the enum, so 0, 1 and 2 map to Redirect, PlayOnServer
			// and None.
			get { return (RemoteAudioPlaybackMode)GetValueAsInt("SecuredSettings2.AudioRedirectionMode"); }
			set { SetValue("SecuredSettings2.AudioRedirectionMode", (int)value); }
		}
		#endregion

		#region RedirectAudioRecording Property
		public enum RemoteAudioRecordingMode {
			RecordFromThisComputer = 0,
			DoNotRecord = 1
		}
		
		[Category("	RDP Settings")]
		[Description("Specifies or retrieves a Boolean value that indicates whether the default audio input device is redirected from the client to the remote session.")]
		public RemoteAudioRecordingMode RedirectAudioRecording {
			// The control value is a bool: true maps to RecordFromThisComputer, while false or a
			// failed read maps to DoNotRecord.
			get { return GetValueAsBool("AdvancedSettings8.AudioCaptureRedirectionMode") == true ? RemoteAudioRecordingMode.RecordFromThisComputer : RemoteAudioRecordingMode.DoNotRecord; }
			set { SetValue("AdvancedSettings8.AudioCaptureRedirectionMode", value == RemoteAudioRecordingMode.RecordFromThisComputer ? true : false); }
		}

		#endregion

		#region RedirectKeys Property
		/// <summary>
		/// The numeric values are sent as int to SecuredSettings2.KeyboardHookMode.
		/// </summary>
		public enum KeyboardMode {
			ApplyLocally = 0, // .keyboard shortcuts apply to this computer
			ApplyRemote = 1, // .keyboard shortcuts apply to the remote computer
			OnlyInFullScreen = 2, // .the remote computer and this computer are in full-screen mode. Otherwise, they have the same behavior as the default. 
		}

		[Category("	RDP Settings")]
		[Description("Specifies the keyboard redirection settings, which specify how and when to apply Windows keyboard shortcut (for example, ALT+TAB).")]
		public KeyboardMode RedirectKeys {
			// The int read back is cast straight to KeyboardMode.
			get { return (KeyboardMode)GetValueAsInt("SecuredSettings2.KeyboardHookMode"); }
			set { SetValue("SecuredSettings2.KeyboardHookMode", (int)value); }
		}
		#endregion

		#region RedirectPnpDevices Property
		[Category("	RDP Settings")]
		[Description("Sets or retrieves the configuration for device redirection.")]
		public bool RedirectPnpDevices {
			// Passed through as a bool on AdvancedSettings6.RedirectDevices.
			get { return GetValueAsBool("AdvancedSettings6.RedirectDevices"); }
			set { SetValue("AdvancedSettings6.RedirectDevices", value); }
		}
		#endregion

		#region RedirectPnpDevicesDynamically Property
		[Category("	RDP Settings")]
		[Description("Specifies or retrieves whether dynamically attached Plug and Play (PnP) devices that are enumerated while in a session are available for redirection.")]
		public bool RedirectPnpDevicesDynamically {
			get {
				// Returns false below interface 3 without reading.
				return (NonScriptableClassVersion >= 3) && GetValueAsBool("RedirectDynamicDevices", true);
			}
			set {
				if (NonScriptableClassVersion >= 3)
					SetValue("RedirectDynamicDevices", value, true);
			}
		}
		#endregion

		#region RedirectDirectX Property
		private bool m_redirectDirectX = false;
		[Category("	RDP Settings")]
		[Description("Specifies or retrieves a Boolean value that indicates whether DirectX command redirection is enabled. This property is reserved.")]
		public bool RedirectDirectX {
			// Returns only the cached value; the control's AdvancedSettings8.RedirectDirectX is
			// never read back.
			get { return m_redirectDirectX; }
			set {
				SetValue("AdvancedSettings8.RedirectDirectX", value);
				m_redirectDirectX = value;
			}
		}
		#endregion

		#region ShowRedirectionWarningDialog Property
		[Category("	RDP Settings")]
		[Description("Specifies or retrieves whether the redirection warning dialog box should be shown.")]
		public bool ShowRedirectionWarningDialog {
			get {
				// Returns false below interface 3; set does nothing there.
				return (NonScriptableClassVersion >= 3 && GetValueAsBool("ShowRedirectionWarningDialog", true));
			}
			set {
				if (NonScriptableClassVersion >= 3)
					SetValue("ShowRedirectionWarningDialog", value, true);
			}
		}
		#endregion

		#region StartProgramEnabled Property
		[Category("	RDP Settings")]
		[Description("Specifies whether a Start Program is enabled.")]
		public bool StartProgramEnabled {
			get {
				// True whenever StartProgram reads as anything other than the empty string.
				if (GetValueAsString("SecuredSettings.StartProgram") != string.Empty)
					return true;
				else
					return false;
			}
			// Setting true does nothing; a program is enabled only by writing StartProgramPath.
			// Setting false clears the path.
			set { if (!value) SetValue("SecuredSettings.StartProgram", string.Empty); }
		}
		#endregion

		#region StartProgramPath Property
		[Category("	RDP Settings")]
		[Description("Specifies the program to be started on the remote server upon connection.")]
		public string StartProgramPath {
			get { return GetValueAsString("SecuredSettings.StartProgram"); }
			set { SetValue("SecuredSettings.StartProgram", value); }
		}
		#endregion

		#region StartProgramWorkingDirectory Property
		[Category("	RDP Settings")]
		[Description("Specifies the working directory of the start program.")]
		public string StartProgramWorkingDirectory {
			get { return GetValueAsString("SecuredSettings.WorkDir"); }
			set { SetValue("SecuredSettings.WorkDir", value); }
		}
		#endregion

		#endregion

		#region Advanced Properties

		#region ColorDepth Property
		/// <summary>
		/// The enum values equal bits per pixel, so the int read from ColorDepth casts directly; 24
		/// maps to ColorDepth24bpp.
		/// </summary>
		public enum ColorDepthBit {
			ColorDepth8bpp = 8,
			ColorDepth15bpp = 15,
			ColorDepth16bpp = 16,
			ColorDepth24bpp = 24,
			ColorDepth32bpp = 32
		}

		[Category("	RDP Settings")]
		[Description("The color depth (in bits per pixel) for the control's connection.")]
		public ColorDepthBit ColorDepth {
			get { return (ColorDepthBit)GetValueAsInt("ColorDepth"); }
			set { SetValue("ColorDepth", (int)value); }
		}
		#endregion

		#region DisplayDesktopBackground Property
		[Category("	RDP Settings")]
		[Description("Specifies whether to display the desktop background in the remote session.")]
		public bool DisplayDesktopBackground {
			// True while the wallpaper DISABLE bit is clear.
			get { return !Utils.IsBitSet(GetValueAsInt("AdvancedSettings2.PerformanceFlags"), TS_PERF_DISABLE_WALLPAPER); }
			set {
				// Read, change one bit, write back, so the other display settings survive.
				// Example: flags 10 (window drag and themes off) with the background turned off
				// become 10 | 1 = 11.
				int val = GetValueAsInt("AdvancedSettings2.PerformanceFlags");
				if (!value)
					val |= TS_PERF_DISABLE_WALLPAPER;  // Set bit
				else
					val &= ~TS_PERF_DISABLE_WALLPAPER; // Unset bit
				SetValue("AdvancedSettings2.PerformanceFlags", val);
			}
		}
		#endregion

		#region DisplayWindowDrag Property
		[Category("	RDP Settings")]
		[Description("Specifies whether to display window contents while dragging windows.")]
		public bool DisplayWindowDrag {
			get { return !Utils.IsBitSet(GetValueAsInt("AdvancedSettings2.PerformanceFlags"), TS_PERF_DISABLE_FULLWINDOWDRAG); }
			set {
				int val = GetValueAsInt("AdvancedSettings2.PerformanceFlags");
				if (!value)
					val |= TS_PERF_DISABLE_FULLWINDOWDRAG;  // Set bit
				else
					val &= ~TS_PERF_DISABLE_FULLWINDOWDRAG; // Unset bit
				SetValue("AdvancedSettings2.PerformanceFlags", val);
			}
		}
		#endregion

		#region DisplayMenuAnimations Property
		[Category("	RDP Settings")]
		[Description("Specifies whether to display menu animations in the remote session.")]
		public bool DisplayMenuAnimations {
			get { return (!Utils.IsBitSet(GetValueAsInt("AdvancedSettings2.PerformanceFlags"), TS_PERF_DISABLE_MENUANIMATIONS)); }
			set {
				int val = GetValueAsInt("AdvancedSettings2.PerformanceFlags");
				if (!value)
					val |= TS_PERF_DISABLE_MENUANIMATIONS;  // Set bit
				else
					val &= ~TS_PERF_DISABLE_MENUANIMATIONS; // Unset bit
				SetValue("AdvancedSettings2.PerformanceFlags", val);
			}
		}
		#endregion

		#region DisplayThemes Property
		[Category("	RDP Settings")]
		[Description("Specifies whether to display themes in the remote session.")]
		public bool DisplayThemes {
			get {
				return !Utils.IsBitSet(GetValueAsInt("AdvancedSettings2.PerformanceFlags"), TS_PERF_DISABLE_THEMING); }
			set {
				int val = GetValueAsInt("AdvancedSettings2.PerformanceFlags");
				if (!value)
					val |= TS_PERF_DISABLE_THEMING;  // Set bit
				else
					val &= ~TS_PERF_DISABLE_THEMING; // Unset bit
				SetValue("AdvancedSettings2.PerformanceFlags", val);
			}
		}
		#endregion

		#region EnableEnhancedGraphics Property
		[Category("	RDP Settings")]
		[Description("I have no idea what this is for ...")]
		public bool EnableEnhancedGraphics {
			// Uses an ENABLE bit, so true means the bit is set, the opposite polarity from the
			// Display properties.
			get { return Utils.IsBitSet(GetValueAsInt("AdvancedSettings2.PerformanceFlags"), TS_PERF_ENABLE_ENHANCED_GRAPHICS); }
			set {
				int val = GetValueAsInt("AdvancedSettings2.PerformanceFlags");
				if (value)
					val |= TS_PERF_ENABLE_ENHANCED_GRAPHICS;  // Set bit
				else
					val &= ~TS_PERF_ENABLE_ENHANCED_GRAPHICS; // Unset bit
				SetValue("AdvancedSettings2.PerformanceFlags", val);
			}
		}
		#endregion

		#region DisplayCursorShadow Property
		[Category("	RDP Settings")]
		[Description("Specifies whether to display the cursor shadow in the remote session.")]
		public bool DisplayCursorShadow {
			get { return !Utils.IsBitSet(GetValueAsInt("AdvancedSettings2.PerformanceFlags"), TS_PERF_DISABLE_CURSOR_SHADOW); }
			set {
				int val = GetValueAsInt("AdvancedSettings2.PerformanceFlags");
				if (!value)
					val |= TS_PERF_DISABLE_CURSOR_SHADOW;  // Set bit
				else
					val &= ~TS_PERF_DISABLE_CURSOR_SHADOW; // Unset bit
				SetValue("AdvancedSettings2.PerformanceFlags", val);
			}
		}
		#endregion

		#region DisplayCursorBlinking Property
		[Category("	RDP Settings")]
		[Description("Specifies whether to display blinking cursors in the remote session.")]
		public bool DisplayCursorBlinking {
			get { return !Utils.IsBitSet(GetValueAsInt("AdvancedSettings2.PerformanceFlags"), TS_PERF_DISABLE_CURSORSETTINGS); }
			set {
				int val = GetValueAsInt("AdvancedSettings2.PerformanceFlags");
				if (!value)
					val |= TS_PERF_DISABLE_CURSORSETTINGS;  // Set bit
				else
					val &= ~TS_PERF_DISABLE_CURSORSETTINGS; // Unset bit
				SetValue("AdvancedSettings2.PerformanceFlags", val);
			}
		}
		#endregion

		#region FontSmoothingEnabled Property
		[Category("	RDP Settings")]
		[Description("Specifies whether to use font smoothing in the remote session.")]
		public bool FontSmoothingEnabled {
			// ENABLE bit: turning smoothing on from flags 0 gives 128, and turning it off again
			// gives 128 & ~128 = 0.
			get { return Utils.IsBitSet(GetValueAsInt("AdvancedSettings2.PerformanceFlags"), TS_PERF_ENABLE_FONT_SMOOTHING); }
			set {
				int val = GetValueAsInt("AdvancedSettings2.PerformanceFlags");
				if (value)
					val |= TS_PERF_ENABLE_FONT_SMOOTHING;  // Set bit
				else
					val &= ~TS_PERF_ENABLE_FONT_SMOOTHING; // Unset bit
				SetValue("AdvancedSettings2.PerformanceFlags", val);
			}
		}
		#endregion

		#region DisplayDesktopComposition Property
		[Category("	RDP Settings")]
		[Description("Specifies whether to display desktop composition (aero glass) in the remote session.")]
		public bool DisplayDesktopComposition {
			// ENABLE bit like font smoothing: true while bit 256 is set.
			get { return Utils.IsBitSet(GetValueAsInt("AdvancedSettings2.PerformanceFlags"), TS_PERF_ENABLE_DESKTOP_COMPOSITION); }
			set {
				int val = GetValueAsInt("AdvancedSettings2.PerformanceFlags");
				if (value)
					val |= TS_PERF_ENABLE_DESKTOP_COMPOSITION;  // Set bit
				else
					val &= ~TS_PERF_ENABLE_DESKTOP_COMPOSITION; // Unset bit
				SetValue("AdvancedSettings2.PerformanceFlags", val);
			}
		}
		#endregion

		#region UseBitmapCaching Property
		[Category("	RDP Settings")]
		[Description("Specifies whether persistent bitmap caching should be used. Persistent caching can improve performance but requires additional disk space.")]
		public bool UseBitmapCaching {
			// Stored as int 1 or 0; only 1 reads back as true.
			get { return GetValueAsIntBool("AdvancedSettings2.BitmapPersistence"); }
			set { SetValue("AdvancedSettings2.BitmapPersistence", value ? 1 : 0); }
		}
		#endregion

		#region ConnectingText Property

		[Category("	RDP Settings")]
		[Description("Specifies the text that appears centered in the control while the control is connecting.")]
		public string ConnectingText {
			// Plain string property on the wrapper.
			get { return GetValueAsString("ConnectingText"); }
			set { SetValue("ConnectingText", value); }
		}
		#endregion

		#region DisconnectedText Property

		[Category("	RDP Settings")]
		[Description("Specifies the text that appears centered in the control before a connection is terminated.")]
		public string DisconnectedText {
			// Plain string property on the wrapper.
			get { return GetValueAsString("DisconnectedText"); }
			set { SetValue("DisconnectedText", value); }
		}
		#endregion

		#region AuthenticationLevel Property
		/// <summary>
		/// The numeric values are sent as uint to AdvancedSettings5.AuthenticationLevel.
		/// </summary>
		public enum AuthenticationLevelMode {
			NoAuth = 0, // .Requires RDP v6.0 or later or Terminal Server
			RequireAuth = 1, // .Requires RDP v6.0 or later or Terminal Server
			AttemptAuth = 2 // Disables warning dialog boxes even if authentication failures are encountered.
		}

		[Category("	RDP Settings")]
		[Description("Specifies the authentication level to use for the connection.")]
		public AuthenticationLevelMode AuthenticationLevel {
			get {
				// A failed read gives uint.MaxValue, which is reported as NoAuth; any other value
				// is cast to the enum.
				uint authLevel = GetValueAsUint("AdvancedSettings5.AuthenticationLevel");
				if (authLevel == uint.MaxValue)
					return AuthenticationLevelMode.NoAuth;
				else
					return (AuthenticationLevelMode)authLevel;
			}
			set { SetValue("AdvancedSettings5.AuthenticationLevel", (uint)value); }
		}

		#endregion

		#region AuthenticationServiceClass Property
		[Category("	RDP Settings")]
		[Description("Specifies the authentication service class to use for the connection.")]
		public string AuthenticationServiceClass {
			get { return GetValueAsString("AdvancedSettings7.AuthenticationServiceClass"); }
			set { SetValue("AdvancedSettings7.AuthenticationServiceClass", value); }
		}
		#endregion

		#region PCB Property
		[Category("	RDP Settings")]
		[Description("Specifies the PCB to use for the connection.")]
		public string PCB {
			get { return GetValueAsString("SecuredSettings3.PCB"); }
			set { SetValue("SecuredSettings3.PCB", value); }
		}
		#endregion

		#region NLAEnabled Property
		[Category("	RDP Settings")]
		[Description("Enables or disables Network Level Authentication.")]
		public bool NLAEnabled {
			get {
				// Needs interface 3 and SupportsNLA, which reads the registry on each access,
				// before the control is asked.
				return (NonScriptableClassVersion >= 3 && SupportsNLA && GetValueAsBool("EnableCredSspSupport", true));
			}
			set {
				// The same two conditions guard the write; otherwise the value is dropped.
				if (NonScriptableClassVersion >= 3 && SupportsNLA)
					SetValue("EnableCredSspSupport", value, true);
			}
		}
		#endregion

		#region NegotiateSecurityLayer Property
		[Category("	RDP Settings")]
		[Description("Specifies or retrieves whether the negotiation security layer is enabled for the connection.")]
		public bool NegotiateSecurityLayer {
			get {
				if (NonScriptableClassVersion >= 3) {
					try {
						// GetValueAsBool already catches read errors, so this returns false on
						// failure either way.
						return GetValueAsBool("NegotiateSecurityLayer", true);
					} catch (System.Exception) {
					}
				}
				return false;
			}
			set {
				if (NonScriptableClassVersion >= 3) {
					try {
						// The catch swallows the rethrow that SetValue makes when
						// ThrowReflectionErrors is on, so this setter never throws from the write.
						SetValue("NegotiateSecurityLayer", value, true);
					} catch (System.Exception) {
					}
				}
			}
		}
		#endregion

		#region PromptForCredentials Property
		// The PromptForCredentialsEnabled property specifies whether the client control displays a dialog box that prompts for credentials.
		[Category("	RDP Settings")]
		[Description("Specifies or retrieves whether the prompt for credentials dialog is enabled for the connection.")]
		public bool PromptForCredentials {
			get {
				return (NonScriptableClassVersion >= 3 && GetValueAsBool("PromptForCredentials", true));
			}
			set {
				if (NonScriptableClassVersion >= 3)
					SetValue("PromptForCredentials", value, true);
			}
		}

		[Category("	RDP Settings")]
		[Description("Specifies whether the client control displays a dialog box that prompts for credentials.")]
		public bool PromptForCredentialsOnClient {
			get {
				// Needs interface 4 or higher, one level above PromptForCredentials.
				return (NonScriptableClassVersion >= 4 && GetValueAsBool("PromptForCredsOnClient", true));
			}
			set {
				if (NonScriptableClassVersion >= 4)
					SetValue("PromptForCredsOnClient", value, true);
			}
		}
		#endregion

		#region TSGatewayUsageMethod Property

		/// <summary>
		/// The numeric values are sent as uint to TransportSettings.GatewayUsageMethod.
		/// </summary>
		public enum TSGUsageMethod {
			DoNotUse = 0, // .TSC_PROXY_MODE_NONE_DIRECT 
			UseThese = 1, // .TSC_PROXY_MODE_DIRECT
			UseTheseBypassLocal = 2, // .TSC_PROXY_MODE_DETECT
			AutoDetect = 3 // .TSC_PROXY_MODE_DEFAULT
		}

		[Category("	RDP Settings")]
		[Description("Specifies when to use a Remote Desktop Gateway (RD Gateway) server.")]
		public TSGUsageMethod TSGatewayUsageMethod {
			get {
				// A failed read gives uint.MaxValue, reported as DoNotUse.
				uint gUM = GetValueAsUint("TransportSettings.GatewayUsageMethod");
				if (gUM == uint.MaxValue)
					return TSGUsageMethod.DoNotUse;
				else
					return (TSGUsageMethod) gUM;
			}
			set {
				SetValue("TransportSettings.GatewayUsageMethod", (uint)value);
			}
		}
		#endregion

		#region TSGatewayHostname Property
		[Category("	RDP Settings")]
		[Description("Specifies the host name of the Remote Desktop Gateway (RD Gateway) server.")]
		public string TSGatewayHostname {
			get { return GetValueAsString("TransportSettings.GatewayHostname"); }
			set { SetValue("TransportSettings.GatewayHostname", value); }
		}
		#endregion

		#region TSGatewayCredentialMode Property
		public enum TSGCredMode {
			UserPass = 0, // .TSC_PROXY_CREDS_MODE_USERPASS
			SmartCard = 1, // .TSC_PROXY_CREDS_MODE_SMARTCARD
			Auto = 4 // .TSC_PROXY_CREDS_MODE_ANY
		}

		[Category("	RDP Settings")]
		[Description("Specifies or retrieves the Remote Desktop Gateway (RD Gateway) authentication method.")]
		public TSGCredMode TSGatewayCredentialMode {
			// The uint read back is cast to TSGCredMode; values 0, 1 and 4 are the named members.
			get { return (TSGCredMode)GetValueAsUint("TransportSettings2.GatewayCredsSource"); }
			set { SetValue("TransportSettings2.GatewayCredsSource", (uint)value); }
		}
		#endregion

		#region TSGatewayUsername Property
		[Category("	RDP Settings")]
		[Description("Specifies or retrieves the user name that is provided to the Remote Desktop Gateway (RD Gateway) server.")]
		public string TSGatewayUsername {
			get { return GetValueAsString("TransportSettings2.GatewayUsername"); }
			set { SetValue("TransportSettings2.GatewayUsername", value); }
		}
		#endregion

		#region TSGatewayPassword Property
		[Category("	RDP Settings")]
		[Description("Specifies the password that a user provides to connect to the Remote Desktop Gateway (RD Gateway) server.")]
		[PasswordPropertyText(true)]
		public string TSGatewayPassword {
			get { return m_tsGatewayPassword; }
			set {
				// Written to TransportSettings2.GatewayPassword, then cached for the getter.
				SetValue("TransportSettings2.GatewayPassword", value);
				m_tsGatewayPassword = value;
			}
		}
		#endregion

		#region TSGatewayDomain Property
		[Category("	RDP Settings")]
		[Description("Specifies or retrieves the domain name of a user that is provided to the Remote Desktop Gateway (RD Gateway) server.")]
		public string TSGatewayDomain {
			get { return GetValueAsString("TransportSettings2.GatewayDomain"); }
			set { SetValue("TransportSettings2.GatewayDomain", value); }
		}
		#endregion

		#region TSGatewayCredentialSharing Property
		[Category("	RDP Settings")]
		[Description("Specifies or retrieves the setting for whether the Remote Desktop Gateway (RD Gateway) credential sharing feature is enabled. When the feature is enabled, the Remote Desktop ActiveX control tries to use the same credentials to authenticate to the Remote Desktop Session Host (RD Session Host) server and to the RD Gateway server.")]
		public bool TSGatewayCredentialSharing {
			get { return GetValueAsUintBool("TransportSettings2.GatewayCredSharing"); }
			// Sent as uint 1 or 0, and read back through GetValueAsUintBool.
			set { SetValue("TransportSettings2.GatewayCredSharing", value ? (uint)1 : (uint)0); }
		}
		#endregion

		#region TSGatewayProfileUsageMethod Property
		public enum TSGProfileUsageMethod {
			Default = 0, // .TSC_PROXY_PROFILE_MODE_DEFAULT 
			Explicit = 1 // .TSC_PROXY_MODE_EXPLICIT
		}

		[Category("	RDP Settings")]
		[Description("Specifies whether to use default Remote Desktop Gateway (RD Gateway) settings.")]
		public TSGProfileUsageMethod TSGatewayProfileUsageMethod {
			get { return (TSGProfileUsageMethod)GetValueAsUint("TransportSettings.GatewayProfileUsageMethod"); }
			set { SetValue("TransportSettings.GatewayProfileUsageMethod", (uint)value); }
		}
		#endregion

		#region AutoReconnectEnabled Property
		[Category("	RDP Settings")]
		[Description("Specifies whether to enable the client control to reconnect automatically to a session in the event of a network disconnection.")]
		public bool AutoReconnectEnabled {
			// Passed through as a bool on AdvancedSettings6.EnableAutoReconnect.
			get { return GetValueAsBool("AdvancedSettings6.EnableAutoReconnect"); }
			set { SetValue("AdvancedSettings6.EnableAutoReconnect", value); }
		}
		#endregion

		#endregion

		#region NonScriptable Properties

		#region RdpDrives Property
		[Category("	RDP Settings")]
		[Description("Retrieves the collection of drive objects to be redirected.")]
		[ReadOnly(true)]
		public List<RdpDrive> RdpDrives {
			get {
				// In design mode this returns null. At runtime each get rescans and builds a new
				// list, so changes to its items take effect only when the list is assigned back.
				if (!DesignMode)
					return GetRdpDrives();
				else
					return null;
			}
			set {
				// Assigning applies each entry's Redirect value by drive name; design mode ignores
				// it.
				if (!DesignMode)
					SetRdpDrives(value);
			}
		}

		#endregion

		#region RdpDevices Property
		[Category("	RDP Settings")]
		[Description("Retrieves the collection of Plug and Play (PnP) device objects to be redirected.")]
		[ReadOnly(true)]
		public List<RdpDevice> RdpDevices {
			get {
				// Same as RdpDrives for devices: a fresh list after a rescan on every get, null in
				// design mode.
				if (!DesignMode)
					return GetRdpDevices();
				else
					return null;
			}
			set {
				if (!DesignMode)
					SetRdpDevices(value);
			}
		}
		#endregion

		#region UseMultiMon Property
		[Category("	RDP Settings")]
		[Description("Specifies whether to use the RDP protocol's built-in Multi-Monitor feature.")]
		public bool UseMultiMon {
			get {
				// Needs interface 5; below it, get returns false and set does nothing.
				return NonScriptableClassVersion >= 5 && GetValueAsBool("UseMultimon", true);
			}
			set {
				if (NonScriptableClassVersion >= 5)
					SetValue("UseMultimon", value, true);
			}
		}
		#endregion

		#region EnableSuperPan Property
		[Category("	RDP Settings")]
		[Description("Specifies or retrieves a Boolean value that indicates whether SuperPan is enabled or disabled. SuperPan is a feature that allows a user to easily navigate a remote desktop in full-screen mode, when the dimensions of the remote desktop are larger than the dimensions of the current client window. Instead of using scroll bars to navigate the desktop, the user can point to the window border, and the desktop view will scroll automatically in that direction. SuperPan does not support more than one monitor.")]
		public bool EnableSuperPan {
			get { return GetValueAsBool("AdvancedSettings8.EnableSuperPan"); }
			set { SetValue("AdvancedSettings8.EnableSuperPan", value); }
		}
		#endregion

		#region ClientProtocolSpec Property

		/// <summary>
		/// Declaration order gives FullMode 0, ThinClientMode 1 and SmallCacheMode 2, the ints
		/// written to ClientProtocolSpec.
		/// </summary>
		public enum ClientSpec {
			FullMode, // .TSCLIENTSPEC_FULLMODE
			ThinClientMode, // .TSCLIENTSPEC_THINCLIENTMODE
			SmallCacheMode, // .TSCLIENTSPEC_SMALLCACHEMODE
		}

		[Category("	RDP Settings")]
		[Description("Specifies or retrieves a Boolean value that indicates whether SmallCacheMode is enabled or disabled. ")]
		public ClientSpec ClientProtocolSpec {
			get {
				int cpS = GetValueAsInt("AdvancedSettings9.ClientProtocolSpec");
				if (cpS == int.MaxValue)
					return ClientSpec.FullMode;
				else
					return (ClientSpec)cpS;
			}
			set { SetValue("AdvancedSettings9.ClientProtocolSpec", (int)value); }
		}
		#endregion

		#region SuperPanAccelerationFactor Property
		[Category("	RDP Settings")]
		[Description("Specifies or retrieves a value that indicates the SuperPan acceleration factor. The SuperPan acceleration factor determines how quickly the screen pans when in SuperPan mode. The acceleration factor is the number of pixels that the screen view scrolls in a given direction for every pixel of mouse movement by the client.")]
		public int SuperPanAccelerationFactor {
			get {
				// A failed read gives uint.MaxValue, reported as 0.
				uint SPAF = GetValueAsUint("AdvancedSettings8.SuperPanAccelerationFactor");
				if (SPAF == uint.MaxValue)
					return 0;
				else
					return (int)SPAF;
			}
			set { SetValue("AdvancedSettings8.SuperPanAccelerationFactor", (uint)value); }
		}
		#endregion

		#region NetworkConnectionType Property
		public enum ConnectionType {
			Modem = 1, // .NetworkConnectionType_Modem
			LowSpeedBroadband = 2, // .NetworkConnectionType_LowSpeedBroadband
			Cellular = 3, // .NetworkConnectionType_Cellular
			HighSpeedBroadband = 4, // .NetworkConnectionType_HighSpeedBroadband
			Wan = 5, // .NetworkConnectionType_WAN
			Lan = 6 // .NetworkConnectionType_LAN
		}

		[Category("	RDP Settings")]
		[Description("Specifies or retrieves a value that indicates the network connection type. The network connection type information passed on to the server helps the server tune several parameters based on the network connection type.")]
		public ConnectionType NetworkConnectionType {
			get {
				// A failed read gives uint.MaxValue, reported as LowSpeedBroadband.
				uint connType = GetValueAsUint("AdvancedSettings8.NetworkConnectionType");
				if (connType == uint.MaxValue)
					return ConnectionType.LowSpeedBroadband;
				else
					return (ConnectionType)connType;
			}
			set { SetValue("AdvancedSettings8.NetworkConnectionType", (uint)value); }
		}
		#endregion

		#region AudioQuality Property
		public enum AudioQualityMode {
			Dynamic = 0, // .AudioQualityMode_Dynamic - default mode constantly balancing between lowest bandwidth and better sound quality
			Medium = 1, // .AudioQualityMode_Medium - moderate quality, medium bandwidth, good for scenarios with a mix of voice + music
			High = 2 // .AudioQualityMode_High - best sound quality, highest bandwidth, best for music
		}

		[Category("	RDP Settings")]
		[Description("Specifies or retrieves a value that indicates the audio quality mode setting for redirected audio. By default this is set to UTREG_UI_AUDIO_QUALITY_DYNAMIC.")]
		public AudioQualityMode AudioQuality {
			get {
				// A failed read gives uint.MaxValue, reported as Dynamic.
				uint connType = GetValueAsUint("AdvancedSettings8.AudioQualityMode");
				if (connType == uint.MaxValue)
					return AudioQualityMode.Dynamic;
				else
					return (AudioQualityMode)connType;
			}
			set { SetValue("AdvancedSettings8.AudioQualityMode", (uint)value); }
		}
		#endregion

		#region VideoPlayback Property
		public enum VideoPlaybackMode {
			Disabled = 0, // .VideoPlaybackMode_Disabled
			Default = 1, // .VideoPlaybackMode_Default
		}

		[Category("	RDP Settings")]
		[Description("Specifies or retrieves a value that indicates the video playback mode.")]
		public VideoPlaybackMode VideoPlayback {
			get {
				// A failed read gives uint.MaxValue, reported as Default.
				uint connType = GetValueAsUint("AdvancedSettings8.VideoPlaybackMode");
				if (connType == uint.MaxValue)
					return VideoPlaybackMode.Default;
				else
					return (VideoPlaybackMode)connType;
			}
			set { SetValue("AdvancedSettings8.VideoPlaybackMode", (uint)value); }
		}
		#endregion

		#region RelativeMouseMode Property
		[Category("	RDP Settings")]
		[Description("Specifies or retrieves a value that indicates the relative mouse mode.")]
		public bool RelativeMouseMode {
			// Passed through as a bool on AdvancedSettings7.RelativeMouseMode.
			get { return GetValueAsBool("AdvancedSettings7.RelativeMouseMode"); }
			set { SetValue("AdvancedSettings7.RelativeMouseMode", value); }
		}
		#endregion

		#endregion

		#endregion

		#endregion
	}
}
