using System.IO;

namespace CommonHelper.Helper
{
    public static class Files
    {
        /// <summary>
        /// The folder of a file path, for example the folder that holds the settings file.
        /// </summary>
        public static string GetDirectoryFromPath(string path)
        {
            return Path.GetDirectoryName(path);
        }

        /// <summary>
        /// A file name with every character that a file name may not hold replaced by '_'.
        /// </summary>
        public static string GetSafePath(string fileName)
        {
            foreach (char c in Path.GetInvalidFileNameChars())
                fileName = fileName.Replace(c, '_');
            return fileName;
        }
    }
}
