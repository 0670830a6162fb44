/*
 * Nested MainForm data class holding an update flag, new and old news ids, a server version and a
 * publish date, all set through constructors or public setters.
 */
using System;
using System.Windows.Forms;
using System.Drawing.Imaging;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography;
using System.Dynamic;
namespace CloudAdminConsole
{
    public partial class MainForm : Form, CloudAdminCommon.Interfaces.IConnectionPanel, CloudAdminAPI.Interfaces.IDesktop
    {
        #region subclasses
        public class NewsUpdateInfo
        {
            /// <summary>
            /// Sets only the old id, so the other properties keep their defaults: false, 0, null
            /// and DateTime.MinValue.
            /// </summary>
            public NewsUpdateInfo(int oldNewsId)
            {
                OldNewsId = oldNewsId;
            }
            /// <summary>
            /// ServerVersion and PublishDate are left for the setters.
            /// </summary>
            public NewsUpdateInfo(bool updateAvailable, int newNewsId, int oldNewsId)
            {
                UpdateAvailable = updateAvailable;
                NewNewsId = newNewsId;
                OldNewsId = oldNewsId;
            }
            public bool UpdateAvailable { get; set; }
            public int NewNewsId { get; set; }
            public int OldNewsId { get; set; }
            public Version ServerVersion { get; set; }
            public DateTime PublishDate { get; set; }
        }
        #endregion subclasses
    }
}
