/*
 * Moves binary files between a database table and disk through an IDbProvider. The GetFile
 * overloads run the selbeTixGetFile procedure, SaveFile runs selbeTixInsertFile, and
 * GetFileAndSave combines a fetch with a write to a local path. Each database method sets the
 * command, adds its parameters and closes the provider's connection after executing, so a provider
 * serves one call. ReadEmbeddedResource and ReadFileResource load whole byte arrays from an
 * assembly resource or a file, and on a read failure they log to the event log and return null.
 */
using System;
using System.Data;
using System.IO;
using System.Reflection;
using System.Diagnostics;


namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// DB trieda pre obsluhu tabuľky Files (externé súbory)
    /// </summary>
    public class FilesDb
    {

        /// <summary>
        /// Reads the stored file for fileId through the selbeTixGetFile procedure and closes the
        /// provider's connection before returning the DataSet.
        /// </summary>
        public static DataSet GetFile(IDbProvider prov, FileTypes fileId)
        {
            prov.SetCommand("selbeTixGetFile");
            prov.AddParameter("@FileID", DbType.Int32, 4, (int)fileId);

            DataSet ds = prov.ExecuteDataSet();
            prov.CloseConnection();

            return ds;
        }

        public static DataSet GetFile(IDbProvider prov, FileTypes fileId, string filename)
        {
            prov.SetCommand("selbeTixGetFile");
            prov.AddParameter("@FileID", DbType.Int32, 4, (int)fileId);
            prov.AddParameter("@FileName", DbType.String, 100, filename);

            DataSet ds = prov.ExecuteDataSet();
            prov.CloseConnection();
            return ds;
        }

        public static bool GetFileAndSave(string fileName, int fileId)
        {
            bool ret = false;

            try
            {
                // The provider comes from GetDbProvider.GetProvider, which opens a connection from
                // the configured string; any failure there lands in the catch below and yields
                // false.
                DataSet ds = FilesDb.GetFile(GetDbProvider.GetProvider(), (FileTypes)fileId);

                if (File.Exists(fileName))
                {
                    // ReadOnly is tested as a bit, so any combination including it is reset.
                    // Archive is reset only when it is the sole flag set.
                    if ((File.GetAttributes(fileName) & FileAttributes.ReadOnly) == FileAttributes.ReadOnly ||
                        File.GetAttributes(fileName) == FileAttributes.Archive)
                    {
                        File.SetAttributes(fileName, FileAttributes.Normal);
                    }
                }

                // Every row recreates the file with FileMode.Create, so with several rows only the
                // last row's bytes remain. With no rows the file is left as it was and false is
                // returned.
                foreach (DataRow row in ds.Tables[0].Rows)
                {
                    FileStream fileStream = new FileStream(fileName, FileMode.Create);
                    BinaryWriter bw = new BinaryWriter(fileStream);

                    // A DBNull in FileData makes this cast throw, which is caught and returns the
                    // current ret.
                    byte[] fileData = (byte[])row["FileData"];
                    bw.Write(fileData, 0, fileData.Length);

                    bw.Flush();
                    // Closing the BinaryWriter also closes the FileStream beneath it.
                    bw.Close();

                    ret = true;
                }

                return ret;
            }
            catch (Exception)
            {
                // ret is already true here if a row was written before the exception.
                return ret;
            }

        }

        public static byte[] ReadEmbeddedResource(Assembly assembly, string embeddedName)
        {
            Stream stream = null;
            BinaryReader resourceReader = null;
            byte[] resourceData = null;

            try
            {
                // GetManifestResourceStream returns null for an unknown name; the BinaryReader
                // constructor then throws, and the method logs and returns null.
                stream = assembly.GetManifestResourceStream(embeddedName);
                resourceReader = new BinaryReader(stream);
                // Convert.ToInt32 throws for streams over int.MaxValue bytes, which is handled as
                // a read failure.
                resourceData = resourceReader.ReadBytes(Convert.ToInt32(stream.Length));
            }
            catch (Exception)
            {
                EventLog.WriteEntry("prileno", String.Format("Error reading embedded resource '{0}' from assembly '{1}'", embeddedName, assembly.FullName));
            }
            finally
            {
                if (resourceReader != null) resourceReader.Close();
                if (stream != null) stream.Close();
            }
            return resourceData;
        }

        public static byte[] ReadFileResource(string fileName)
        {
            FileStream stream = null;
            BinaryReader resourceReader = null;
            byte[] resourceData = null;

            try
            {
                // A missing or locked file throws here, and after logging the method returns null.
                stream = new FileStream(fileName, FileMode.Open, FileAccess.Read);
                resourceReader = new BinaryReader(stream);
                resourceData = resourceReader.ReadBytes(Convert.ToInt32(stream.Length));
            }
            catch (Exception)
            {
                EventLog.WriteEntry("prileno", String.Format("Error reading file '{0}'", fileName));
            }
            finally
            {
                if (resourceReader != null) resourceReader.Close();
                if (stream != null) stream.Close();
            }
            return resourceData;
        }

        /// <summary>
        /// Inserts through selbeTixInsertFile. binaryData must not be null, because its Length sizes the
        /// parameter.
        /// </summary>
        public static void SaveFile(IDbProvider prov, FileTypes fileId, string fileName, byte[] binaryData)
        {
            prov.SetCommand("selbeTixInsertFile");
            prov.AddParameter("@FileID", DbType.Int32, 4, (int)fileId);
            prov.AddParameter("@FileName", DbType.String, 100, fileName);
            prov.AddParameter("@FileData", DbType.Binary, binaryData.Length, binaryData);

            prov.ExecuteNonQuery();
            prov.CloseConnection();
        }

    }
}
