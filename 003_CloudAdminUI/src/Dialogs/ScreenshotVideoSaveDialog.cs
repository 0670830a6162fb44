/*
 * Tells the user where a screenshot or recorded video was saved and offers follow-up actions: open
 * the file, open its folder, copy the image or copy the path. Callers fill it through properties.
 * ScreenshotVideoPath feeds the link label and the actions. Setting IsVideo to true switches the
 * wording for a video. Setting Recorder makes the layout follow the recorder's status and progress
 * events. Every action routes through SaveAndOk, which stores the "don't show again" choice and
 * closes the dialog. For a video, FormClosing refuses to close until recording has finished, been
 * aborted or failed.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using CommonHelper.Helper;

namespace CloudAdminUI.Dialogs
{
	public partial class ScreenshotVideoSaveDialog : Form
	{
		#region Variables

		String m_screenshotVideoPath;

		/// <summary>
		/// Only read by the copy-image action.
		/// </summary>
		System.Drawing.Image m_screenshotImage;

		bool m_isVideo;

		CloudAdminCommon.Helper.ScreenRecorder m_recorder;

		#endregion

		#region Properties

		public String ScreenshotVideoPath
		{
			get
			{
				return m_screenshotVideoPath;
			}
			set
			{
				// The link label mirrors the path, so it must be set through this property and not
				// the field.
				m_screenshotVideoPath = value;
				linkLabelScreenshotPath.Text = value;
			}
		}

		/// <summary>
		/// Computed on each read from the current path, so it follows later changes to
		/// ScreenshotVideoPath.
		/// </summary>
		public String ScreenshotVideoFolder
		{
			get
			{
				return CommonHelper.Helper.Files.GetDirectoryFromPath(m_screenshotVideoPath);
			}
		}

		public System.Drawing.Image ScreenshotImage
		{
			get
			{
				return m_screenshotImage;
			}
			set
			{
				m_screenshotImage = value;
			}
		}

		public bool IsVideo
		{
			get { return m_isVideo; }
			set
			{
				m_isVideo = value;
				// Only true changes anything: setting false afterwards does not restore the
				// screenshot texts, icon, checkbox or removed menu item. It takes effect after the
				// constructor's LoadResources, so these texts override the screenshot ones.
				if (m_isVideo)
				{
					Icon = CloudAdminResources.Icons.movie_view;
					this.ShowInTaskbar = true;
					this.MinimizeBox = true;
					checkBoxXDontShowThisAgain.Visible = false;
					checkBoxXDontShowThisAgain.Enabled = false;
					labelXTheScreenshotHasBeenSaved.Text = Properties.Resources.ScreenshotDialog_TheVideoHasBeenSaved_Text;
					buttonItemCopyScreenshotPath.Text = Properties.Resources.ScreenshotDialog_CopyVideoPath_Text;
					buttonItemOpenScreenshot.Text = Properties.Resources.ScreenshotDialog_OpenVideo_Text;
					// The copy-image item is dropped from the OK button's menu in video mode.
					buttonXOk.SubItems.Remove(buttonItemCopyScreenshot);
				}
			}
		}

		public CloudAdminCommon.Helper.ScreenRecorder Recorder
		{
			get
			{
				return m_recorder;
			}
			set
			{
				m_recorder = value;
				// The handler is run once with the current status before subscribing, so a
				// recorder that is already processing shows the progress layout immediately. The
				// value must not be null, because Status is read at once.
				this.Recorder_StatusChanged(m_recorder, m_recorder.Status, null);
				m_recorder.StatusChanged += new CloudAdminCommon.Helper.ScreenRecorder.StatusChangedEventHandler(Recorder_StatusChanged);
				m_recorder.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(Recorder_ProgressChanged);
			}
		}

		private void Recorder_ProgressChanged(object sender, System.ComponentModel.ProgressChangedEventArgs e)
		{
			// A progress value of 42 shows as "42%". It also overwrites the finishing text set for
			// PostRecording.
			labelXPercentage.Text = e.ProgressPercentage.ToString()+"%";
		}

		private void Recorder_StatusChanged(object sender, CloudAdminCommon.Helper.ScreenRecorder.ScreenRecordingStatus status, Exception exception)
		{
			bool processingVideo = false;
			// PreRecording, Recording and PostRecording count as processing. Aborted, failed,
			// finished and any other status leave it false.
			switch (status)
			{
				case CloudAdminCommon.Helper.ScreenRecorder.ScreenRecordingStatus.PreRecording:
					processingVideo = true;
					break;
				case CloudAdminCommon.Helper.ScreenRecorder.ScreenRecordingStatus.PostRecording:
					processingVideo = true;
					labelXPercentage.Text = Properties.Resources.ScreenshotDialog_Finishing_Text;
					break;
				case CloudAdminCommon.Helper.ScreenRecorder.ScreenRecordingStatus.Recording:
					processingVideo = true;
					break;
				case CloudAdminCommon.Helper.ScreenRecorder.ScreenRecordingStatus.RecordingAborted:
					processingVideo = false;
					break;
				case CloudAdminCommon.Helper.ScreenRecorder.ScreenRecordingStatus.RecordingFailed:
					processingVideo = false;
					break;
				case CloudAdminCommon.Helper.ScreenRecorder.ScreenRecordingStatus.RecordingFinished:
				default:
					break;
			}
			// While processing, the progress label, spinner and percentage are shown. The OK
			// button, path link and saved-to text are hidden. When processing ends, the reverse
			// applies.
			this.labelXVideoProcessing.Visible = processingVideo;
			this.labelXVideoProcessing.Enabled = processingVideo;
			this.buttonXOk.Visible = !processingVideo;
			this.buttonXOk.Enabled = !processingVideo;
			this.pictureBoxLoading.Visible = processingVideo;
			this.pictureBoxLoading.Enabled = processingVideo;
			this.linkLabelScreenshotPath.Visible = !processingVideo;
			this.linkLabelScreenshotPath.Enabled = !processingVideo;
			this.labelXTheScreenshotHasBeenSaved.Visible = !processingVideo;
			this.labelXTheScreenshotHasBeenSaved.Enabled = !processingVideo;
			this.labelXPercentage.Visible = processingVideo;
			this.labelXPercentage.Enabled = processingVideo;
			if (processingVideo)
			{
				labelXVideoProcessing.Text = Properties.Resources.ScreenshotDialog_VideoProcessing_Text;
			}
			// When processing ends in a minimized window, the window is restored so the result
			// becomes visible.
			if (!processingVideo && WindowState == FormWindowState.Minimized)
			{
				WindowState = FormWindowState.Normal;
			}
		}

		#endregion

		#region Constructor & Deconstructor

		public ScreenshotVideoSaveDialog()
		{
			// LoadResources must run after InitializeComponent, because it writes to controls that
			// InitializeComponent creates.
			InitializeComponent();
			LoadResources();
		}

		#endregion

		#region Private Methods

		private void LoadResources()
		{
			// Replaces the designer's placeholder title, texts and images with the program name
			// and resource strings.
			this.Text = CloudAdminCommon.Access.ProgramName.Fullname;
			Icon = CloudAdminResources.Icons.camera2;
			labelXTheScreenshotHasBeenSaved.Text = Properties.Resources.ScreenshotDialog_TheScreenshotHasBeenSaved_Text;
			checkBoxXDontShowThisAgain.Text = Properties.Resources.ScreenshotDialog_DontShowThisAgain_Text;
			buttonItemCopyScreenshot.Text = Properties.Resources.ScreenshotDialog_CopyScreenshot_Text;
			buttonItemCopyScreenshotPath.Text = Properties.Resources.ScreenshotDialog_CopyScreenshotPath_Text;
			buttonItemOpenScreenshot.Text = Properties.Resources.ScreenshotDialog_OpenScreenshot_Text;
			buttonItemOpenFolder.Text = Properties.Resources.ScreenshotDialog_OpenFolder_Text;
			reflectionImageCam.Image = CloudAdminResources.Images.information48;
			pictureBoxLoading.Image = CloudAdminResources.Images.Loading16;
		}

		#endregion

		#region Event Handler

		private void buttonXOk_Click(object sender, EventArgs e)
		{
			SaveAndOk();
		}

		private void buttonItemOpenScreenshot_Click(object sender, System.EventArgs e)
		{
			// Opens the path with its associated application, then closes the dialog just like OK.
			System.Diagnostics.Process.Start(m_screenshotVideoPath);
			SaveAndOk();
		}

		private void buttonItemOpenFolder_Click(object sender, System.EventArgs e)
		{
			System.Diagnostics.Process.Start(this.ScreenshotVideoFolder);
			SaveAndOk();
		}

		private void buttonItemCopyScreenshot_Click(object sender, System.EventArgs e)
		{
			System.Windows.Forms.Clipboard.SetImage(m_screenshotImage);
			SaveAndOk();
		}

		private void buttonItemCopyScreenshotPath_Click(object sender, System.EventArgs e)
		{
			System.Windows.Forms.Clipboard.SetText(m_screenshotVideoPath);
			SaveAndOk();
		}

		private void SaveAndOk()
		{
			CloudAdminCommon.DataObjects.MediaSettings mediaSettings = CloudAdminCommon.Access.ConfigDataAccessor.MediaSettings;
			// The checkbox is hidden in video mode but is still read. Left unchecked, this stores
			// true, so the dialog keeps being shown.
			mediaSettings.ShowConfirmationDialog = !checkBoxXDontShowThisAgain.Checked;
			CloudAdminCommon.Access.ConfigDataAccessor.MediaSettings = mediaSettings;

			this.DialogResult = DialogResult.OK;
			// Close goes through FormClosing, which can still cancel it for an unfinished video.
			this.Close();
		}

		private void ScreenshotVideoSaveDialog_FormClosing(object sender, FormClosingEventArgs e)
		{
			// Closing is cancelled while the video is still being processed, that is until it is
			// finished, aborted or failed. Recorder must be set before any close, or this throws.
			if (IsVideo)
			{
				if (Recorder.Status != CloudAdminCommon.Helper.ScreenRecorder.ScreenRecordingStatus.RecordingAborted && Recorder.Status != CloudAdminCommon.Helper.ScreenRecorder.ScreenRecordingStatus.RecordingFailed
					&& Recorder.Status != CloudAdminCommon.Helper.ScreenRecorder.ScreenRecordingStatus.RecordingFinished)
				{
					CloudAdminAPI.Access.MessagesAccessor.Messages.AddMessage(this, CloudAdminAPI.Access.MessageTypes.Information, Properties.Resources.MessageBox_Video_WaitForVideoToFinishProcessing);
					// Cancelling keeps the dialog open. The message only explains why.
					e.Cancel = true;
				}
			}
		}

		#endregion

		private void linkLabelScreenshotPath_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
			// Unlike the menu items, this opens the file without saving the setting or closing the
			// dialog.
			System.Diagnostics.Process.Start(m_screenshotVideoPath);
		}

		
	}
}
