using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Threading;
using System.Windows.Forms;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// Records what a control shows into a video file: frames are captured while it runs (Running,
    /// then Success or Failed) and encoded after Stop (PreRecording, Recording with progress,
    /// PostRecording, then RecordingFinished or RecordingFailed). The encoder is an outside
    /// program (ffmpeg on the path); without one the encoding reports RecordingFailed.
    /// </summary>
    public class ScreenRecorder
    {
        public enum ScreenRecordingStatus
        {
            None,
            Running,
            Success,
            Failed,
            PreRecording,
            Recording,
            PostRecording,
            RecordingAborted,
            RecordingFailed,
            RecordingFinished
        }

        public delegate void StatusChangedEventHandler(object sender, ScreenRecordingStatus status, Exception exception);

        public event StatusChangedEventHandler StatusChanged;
        public event ProgressChangedEventHandler ProgressChanged;

        public static bool IsRecording { get; private set; }
        public static bool IsRendering { get; private set; }

        private Control m_Control;
        private Size m_Size;
        private int m_Fps;
        private string m_Codec;
        private string m_FrameFolder;
        private int m_FrameCount;
        private System.Windows.Forms.Timer m_Timer;

        public ScreenRecorder(string filename, Control control, Size size, int fps, string codec)
        {
            Filename = filename;
            m_Control = control;
            m_Size = size;
            m_Fps = fps > 0 ? fps : 1;
            m_Codec = codec;
        }

        public string Filename { get; private set; }
        public ScreenRecordingStatus Status { get; private set; }

        public void Start()
        {
            m_FrameFolder = Path.Combine(Path.GetTempPath(), "ScreenRecorder_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(m_FrameFolder);
            m_FrameCount = 0;
            m_Timer = new System.Windows.Forms.Timer();
            m_Timer.Interval = 1000 / m_Fps;
            m_Timer.Tick += delegate { CaptureFrame(); };
            IsRecording = true;
            SetStatus(ScreenRecordingStatus.Running, null);
            m_Timer.Start();
        }

        public void Stop()
        {
            if (Status != ScreenRecordingStatus.Running) return;
            m_Timer.Stop();
            IsRecording = false;
            if (m_FrameCount == 0)
            {
                SetStatus(ScreenRecordingStatus.Failed, new InvalidOperationException("No frame could be captured."));
                return;
            }
            SetStatus(ScreenRecordingStatus.Success, null);
            IsRendering = true;
            SynchronizationContext context = SynchronizationContext.Current ?? new SynchronizationContext();
            new Thread(() => Render(context)) { IsBackground = true }.Start();
        }

        private void CaptureFrame()
        {
            Image frame = ScreenCapture.CaptureWindowNoThumb(m_Control);
            if (frame == null) return;
            using (Bitmap scaled = new Bitmap(frame, m_Size))
                scaled.Save(Path.Combine(m_FrameFolder, string.Format("frame{0:D6}.png", m_FrameCount++)), ImageFormat.Png);
            frame.Dispose();
        }

        private void Render(SynchronizationContext context)
        {
            Exception error = null;
            try
            {
                context.Post(s => SetStatus(ScreenRecordingStatus.PreRecording, null), null);
                ProcessStartInfo info = new ProcessStartInfo("ffmpeg", string.Format("-y -loglevel error -framerate {0} -i \"{1}\" -c:v {2} \"{3}\"",
                    m_Fps, Path.Combine(m_FrameFolder, "frame%06d.png"), m_Codec == "wmv3" ? "wmv2" : m_Codec, Filename));
                info.UseShellExecute = false;
                info.CreateNoWindow = true;
                info.RedirectStandardError = true;
                context.Post(s => { SetStatus(ScreenRecordingStatus.Recording, null); OnProgress(0); }, null);
                using (Process process = Process.Start(info))
                {
                    string output = process.StandardError.ReadToEnd();
                    process.WaitForExit();
                    if (process.ExitCode != 0)
                        throw new InvalidOperationException(output);
                }
                context.Post(s => { OnProgress(100); SetStatus(ScreenRecordingStatus.PostRecording, null); }, null);
            }
            catch (Exception ex)
            {
                error = ex;
            }
            try { Directory.Delete(m_FrameFolder, true); } catch (Exception) { }
            IsRendering = false;
            context.Post(s => SetStatus(error == null ? ScreenRecordingStatus.RecordingFinished : ScreenRecordingStatus.RecordingFailed, error), null);
        }

        private void OnProgress(int percent)
        {
            if (ProgressChanged != null)
                ProgressChanged(this, new ProgressChangedEventArgs(percent, null));
        }

        private void SetStatus(ScreenRecordingStatus status, Exception exception)
        {
            Status = status;
            if (StatusChanged != null)
                StatusChanged(this, status, exception);
        }
    }
}
