using System;
using System.IO;
using System.Windows.Forms;
using CloudAdminAPI.Access;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// Opens the program's help file, which lies beside the program.
    /// </summary>
    public static class HelpFileCaller
    {
        public static string HelpFilePath
        {
            get { return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CloudAdminConsole.chm"); }
        }

        public static void OpenHelpFile()
        {
            if (CheckHelpFile())
                Help.ShowHelp(null, HelpFilePath);
        }

        public static void OpenHelpTopic(int topicId)
        {
            if (CheckHelpFile())
                Help.ShowHelp(null, HelpFilePath, HelpNavigator.TopicId, topicId.ToString());
        }

        private static bool CheckHelpFile()
        {
            if (File.Exists(HelpFilePath)) return true;
            MessagesAccessor.Messages.AddMessage(null, MessageTypes.Warning, "Help", string.Format("The help file {0} was not found.", HelpFilePath));
            return false;
        }
    }
}
