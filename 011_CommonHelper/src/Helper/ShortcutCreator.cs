/*
 * Creates Windows .lnk shortcuts through the Windows Script Host shell object. CreateShortCut does
 * the work. The other two methods fill in the running executable and its startup folder, and the
 * desktop variant also supplies the current user's desktop folder as destination.
 */
using System;
using System.Windows.Forms;
using System.IO;
using IWshRuntimeLibrary;

namespace CommonHelper.Helper
{
    public class ShortcutCreator
    {
        /// <summary>
        /// Writes destinationDir\shortcutName.lnk with the given target, working folder, arguments
        /// and description, and reports success. Any exception, from creating the COM object to
        /// Save, yields false instead of propagating.
        /// </summary>
        public static bool CreateShortCut(string targetPath, string workingDir, string destinationDir, string parameter, string shortcutName, string description, bool relativeIconPath)
        {
            try
            {
                //Erstelle ein Objekt vom Typ 'Windows Script Host Shell Object
                IWshRuntimeLibrary.WshShellClass wsh = new IWshRuntimeLibrary.WshShellClass();
                IWshRuntimeLibrary.IWshShortcut shortcut = (IWshRuntimeLibrary.IWshShortcut)wsh.CreateShortcut(destinationDir + @"\" + shortcutName + ".lnk");
                // Eigenschaften der Shortcut zuweisen
                shortcut.TargetPath = targetPath;
                shortcut.WindowStyle = 1;
                shortcut.Description = description;
                shortcut.WorkingDirectory = workingDir;
                shortcut.Arguments = parameter;

                // A relative icon path keeps only the target's file name, so the icon is looked up
                // by that name alone; otherwise the full target path is used. Both forms use icon
                // index 0.
                if (relativeIconPath)
                {
                    FileInfo fi = new FileInfo(targetPath);
                    shortcut.IconLocation = fi.Name + ", 0";
                }
                else
                {
                    shortcut.IconLocation = targetPath + ", 0";
                }
                
                shortcut.Save();
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        public static bool CreateShortCutInDestinationDir(string destinationDir, string parameter, string shortcutName, string description, bool relativeIconPath)
        {
            
            return CreateShortCut(
                Application.ExecutablePath,
                Application.StartupPath,
                destinationDir,
                parameter,
                shortcutName,
                description,
                relativeIconPath);  
        }
        public static bool CreateShortCutOnDesktop(string parameter, string shortcutName, string description, bool relativeIconPath)
        {
            return CreateShortCutInDestinationDir(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), 
                parameter, shortcutName, description, relativeIconPath);  
        }
    }
}
