using System;
using System.Data;
using System.Security;
using System.Security.Cryptography;
using System.DirectoryServices;
using System.Windows.Forms;
using System.Diagnostics;
using System.Resources;
using System.Collections;
using System.Reflection;
using System.Collections.Specialized;



namespace CommonHelper.Helper
{
    /// <summary>
    /// Common helper methods.
    /// </summary>
    public static class Helper
    {
        #region GetMaxSizeString
        /// <summary>
        /// Return String with a Maximumsize, if String is to long append "..." to the end
        /// </summary>
        /// <param name="strIn"></param>
        /// <param name="size"></param>
        /// <returns></returns>
        public static string GetMaxSizeString(object strIn, int size)
        {
            string strOut = string.Empty;
            // DBNull and null both become an empty string, so neither one throws.
            if (strIn != System.DBNull.Value && strIn != null)
            {
                strOut = strIn.ToString();
            }

            if (strOut.Length > size)
            {
                // A size below 3 makes Substring throw, and the result is exactly size characters
                // long, for example size 10 gives 7 characters plus "...".
                strOut = strOut.Substring(0, size - 3);
                strOut += "...";
            }
            return strOut;
        }

        /// <summary>
        /// Return String with a Maximumsize, if String is to long cut at the end
        /// </summary>
        /// <param name="strIn"></param>
        /// <param name="size"></param>
        /// <returns></returns>
        public static string _GetMaxSizeString(object strIn, int size)
        {
            string strOut = string.Empty;
            if (strIn != System.DBNull.Value && strIn != null)
            {
                strOut = strIn.ToString();
            }

            if (strOut.Length > size)
            {
                // A negative size makes Substring throw ArgumentOutOfRangeException.
                strOut = strOut.Substring(0, size);
            }
            return strOut;
        }
        #endregion

        /// <summary>
        /// Not possible if a paramter in DataTable is DBNull.Value
        /// This methode handles this
        /// </summary>
        /// <param name="dr"></param>
        /// <param name="column"></param>
        public static int GetIntFromDataRow(DataRow dr, string column)
        {
            if (dr[column] == System.DBNull.Value)
            {
                return 0;
            }
            else
            {
                // The direct cast needs the boxed value to be exactly Int32, so long or short
                // columns throw InvalidCastException.
                return (int)dr[column];
            }
        }

        /// <summary>
        /// Replace the Null(DBNull.Value) value with zero in the DataTable in the column
        /// </summary>
        /// <param name="dt"></param>
        /// <param name="column"></param>
        public static void SetNullToZero(DataTable dt, string column)
        {
            foreach (DataRow dr in dt.Rows)
            {
                if (dr[column] == System.DBNull.Value)
                {
                    dr[column] = 0;
                    // The continue has no effect because it is the last statement in the loop.
                    continue;
                }
            }
        }

        /// <summary>
        /// Calculate the row count if the table have delted rows
        /// </summary>
        /// <param name="dt"></param>
        /// <param name="rowIndex"></param>
        /// <returns></returns>
        public static int IncreaseRowCountWithDeleted(DataTable dt, int rowIndex)
        {
            // Maps a position counted over non-deleted rows onto an index in dt.Rows.
            int requestedIndex, lastValidIndex;
            requestedIndex = rowIndex;

            lastValidIndex = -1;

            for (int count = 0; count < dt.Rows.Count; count++)
            {
                DataRow dr = dt.Rows[count];

                if (dr.RowState != DataRowState.Deleted)
                {
                    lastValidIndex = count;
                }

                if (dr.RowState == DataRowState.Deleted)
                {
                    // Each deleted row seen before the stop point moves the target index one place
                    // further on.
                    rowIndex++;

                }

                // The loop stops at the first non-deleted row at or after the requested position.
                if (count >= requestedIndex && dr.RowState != DataRowState.Deleted)
                {
                    break;
                }
            }

            // If the shifted index runs past the end, the last non-deleted row is returned
            // instead, or -1 when every row is deleted or the table is empty.
            if (rowIndex >= dt.Rows.Count)
            {
                return lastValidIndex;
            }
            else
            {
                return rowIndex;
            }
        }

        #region DataRow Get() Methods

        /// <summary>
        /// Not possible if a paramter in DataTable is DBNull.Value
        /// This methode handles this
        /// </summary>
        /// <param name="dr"></param>
        /// <param name="column"></param>
        public static string GetStringFromDataRow(DataRow dr, string column)
        {
            if (dr[column] == System.DBNull.Value)
            {
                return string.Empty;
            }
            else
            {
                // The direct cast throws InvalidCastException when the column is not a string
                // column.
                return (string)dr[column];
            }
        }

        /// <summary>
        /// Not possible if a paramter in DataTable is DBNull.Value
        /// This methode handles this
        /// </summary>
        /// <param name="dr"></param>
        /// <param name="column"></param>
        public static string GetToStringFromDataRow(DataRow dr, string column)
        {
            if (dr[column] == System.DBNull.Value)
            {
                return string.Empty;
            }
            else
            {
                return dr[column].ToString();
            }
        }

        /// <summary>
        /// Not possible if a paramter in DataTable is DBNull.Value
        /// This methode handles this
        /// </summary>
        /// <param name="dr"></param>
        /// <param name="column"></param>
        public static bool GetBooleanFromDataRow(DataRow dr, string column)
        {
            if (dr[column] == System.DBNull.Value)
            {
                return false;
            }
            else
            {
                // The value goes through ToString, so only "True" or "False" in any case parse; 1
                // or 0 throws FormatException.
                return Convert.ToBoolean(dr[column].ToString());
            }
        }

        /// <summary>
        /// Not possible if a paramter in DataTable is DBNull.Value
        /// This methode handles this
        /// </summary>
        /// <param name="dr"></param>
        /// <param name="column"></param>
        public static Guid GetGuidFromDataRow(DataRow dr, string column)
        {
            if (dr[column] == System.DBNull.Value)
            {
                return Guid.Empty;
            }
            else
            {
                // A column of Guid type is returned as is; any other column must hold a string.
                return dr[column] is Guid ? (Guid)dr[column] : new Guid((string)dr[column]);
            }
        }

        /// <summary>
        /// Not possible if a paramter in DataTable is DBNull.Value
        /// This methode handles this
        /// </summary>
        /// <param name="dr"></param>
        /// <param name="column"></param>
        public static object GetObjectFromDataRow(DataRow dr, string column)
        {
            if (dr[column] == System.DBNull.Value)
            {
                return null;
            }
            else
            {
                return dr[column];
            }
        }

        /// <summary>
        /// Not possible if a paramter in DataTable is DBNull.Value
        /// This methode handles this
        /// </summary>
        /// <param name="dr"></param>
        /// <param name="column"></param>
        public static DateTime GetDateTimeFromDataRow(DataRow dr, string column)
        {
            if (dr[column] == System.DBNull.Value)
            {
                // A null date becomes the current local time, not DateTime.MinValue, so the result
                // changes from call to call.
                return DateTime.Now;
            }
            else
            {
                return Convert.ToDateTime(dr[column]);
            }
        }

        public static int GetIndexFromDataSetById(DataRowCollection drc, string column, int id)
        {
            for (int i = 0; i < drc.Count; i++)
            {
                // Deleted and detached rows are skipped because reading their current values
                // throws.
                if (drc[i].RowState != DataRowState.Deleted
                    && drc[i].RowState != DataRowState.Detached)
                {
                    // A DBNull value in the id column makes Convert.ToInt32 throw
                    // InvalidCastException.
                    int dsId = Convert.ToInt32(drc[i][column]);
                    if (dsId == id)
                    {
                        // Returns the index of the first match in the whole collection, which
                        // still counts deleted rows.
                        return i;
                    }
                }
            }

            return -1;
        }

        public static int GetIndexFromDataSetById(DataRowCollection drc, string column1, int id1, string column2, int id2)
        {
            for (int i = 0; i < drc.Count; i++)
            {
                if (drc[i].RowState != DataRowState.Deleted
                    && drc[i].RowState != DataRowState.Detached)
                {
                    int dsId1 = Convert.ToInt32(drc[i][column1]);
                    int dsId2 = Convert.ToInt32(drc[i][column2]);
                    if (dsId1 == id1 && dsId2 == id2)
                    {
                        return i;
                    }
                }
            }

            return -1;
        }
        #endregion //  DataRow Get() Methods

        /// <summary>
        /// converted every string in Collection to ToUpper()
        /// </summary>
        /// <param name="inStrColl"></param>
        /// <returns></returns>
        public static System.Collections.Specialized.StringCollection StringCollectionToUpper(System.Collections.Specialized.StringCollection inStrColl)
        {
            for (int i = 0; i < inStrColl.Count; i++)
            {
                // The strings are changed in place, so the collection passed in is changed and
                // also returned.
                inStrColl[i] = inStrColl[i].ToUpper();
            }
            return inStrColl;
        }

        /// <summary>
        /// appends the current time with milliseconds on a String
        /// </summary>
        /// <param name="info"></param>
        public static void TraceWriter(string info)
        {
            DateTime now = DateTime.Now;
            // Milliseconds are not zero-padded, so 5 ms prints as ".5".
            Trace.WriteLine(now.ToLongTimeString() + "." + now.Millisecond + " " + info);
        }

        /// <summary>
        /// Create a DataSet with one table and the given Columns
        /// Usefull for DataGrid with ArrayList as Source
        /// </summary>
        /// <param name="columnNames">String Array with ColumnNames</param>
        /// <returns></returns>
        public static DataSet TransformArrayListToDataSetCreate(string[] columnNames)
        {
            DataSet ds = new DataSet();
            DataTable dt = new DataTable();
            ds.Tables.Add(dt);

            foreach (string colName in columnNames)
            {
                // Columns.Add with only a name creates string columns, so property values are
                // stored as text.
                dt.Columns.Add(colName);
            }

            return ds;
        }

        public static void TransformArrayListToDataSetFill(DataSet ds, ArrayList al, string[] columnNames)
        {
            foreach (object ob in al)
            {
                DataRow dr = ds.Tables[0].NewRow();
                try
                {
                    foreach (string colName in columnNames)
                    {
                        // The property lookup is case-sensitive and public only, and a missing
                        // property gives an empty cell instead of an error.
                        PropertyInfo pi = ob.GetType().GetProperty(colName);
                        if (pi != null)
                            dr[colName] = pi.GetValue(ob, null);
                        else
                            dr[colName] = string.Empty;
                    }
                    // A row is added only after every column has been filled, so a failing object
                    // leaves no partial row.
                    ds.Tables[0].Rows.Add(dr);
                }
                catch (Exception ex)
                {
                    ex.Source = "Transform ArrayList to DataSet " + ds.ToString();
                    // Rethrowing with "throw ex" starts a new stack trace at this line.
                    throw ex;
                }
            }
        }

        public static void TransformArrayListToDataSetFill(DataSet ds, IList al, string[] columnNames)
        {
            foreach (object ob in al)
            {
                DataRow dr = ds.Tables[0].NewRow();
                try
                {
                    foreach (string colName in columnNames)
                    {

                        PropertyInfo pi = ob.GetType().GetProperty(colName);
                        if (pi != null)
                            dr[colName] = pi.GetValue(ob, null);
                        else
                            dr[colName] = string.Empty;

                    }
                    ds.Tables[0].Rows.Add(dr);
                }
                catch (Exception ex)
                {
                    ex.Source = "Transform ArrayList to DataSet " + ds.ToString();
                    throw ex;
                }
            }
        }
        /// <summary>
        /// Convert ArrayList[Class.FirstName,Class.SecondName...] to a DataSet with Columns
        /// Usefull for DataGrid with ArrayList as Source
        /// </summary>
        /// <param name="al">ArrayList as Source</param>
        /// <param name="columnNames">String Array with ColumnNames</param>
        /// <returns></returns>
        public static DataSet TransformArrayListToDataSet(ArrayList al, string[] columnNames)
        {
            DataSet ds = TransformArrayListToDataSetCreate(columnNames);
            TransformArrayListToDataSetFill(ds, al, columnNames);
            return ds;
        }

        /// <summary>
        /// Convert ArrayList[Class.FirstName,Class.SecondName...] to a DataSet with Columns
        /// Usefull for DataGrid with ArrayList as Source
        /// </summary>
        /// <param name="al">ArrayList as Source</param>
        /// <param name="columnNames">String Array with ColumnNames</param>
        /// <returns></returns>
        public static DataSet TransformArrayListToDataSet(IList al, string[] columnNames)
        {
            DataSet ds = TransformArrayListToDataSetCreate(columnNames);
            TransformArrayListToDataSetFill(ds, al, columnNames);

            return ds;
        }

        #region DataBaseString
        /// <summary>
        /// Replace, encrypt or decrypt the Password on the Database ConnectionString
        /// </summary>
        /// <param name="connectionString">The connectionString which should be changed</param>
        /// <param name="replaceString">The password which should be stored, or null to encrypt/decrypt the existing one</param>
        /// <param name="decrypt">true to decrypt the existing password, false to encrypt it</param>
        /// <returns></returns>
        public static string ReplacePassword(string connectionString, string replaceString, bool decrypt)
        {
            // Splitting on ';' breaks a password that itself contains ';' or one written in
            // quotes.
            string[] storageStringParts = connectionString.Split(new char[] { ';' });

            String oldPassword = null;
            string part = null;
            string newPassword = null;

            string[] subPart;

            foreach (string s in storageStringParts)
            {
                // Splitting with a limit of 2 keeps any '=' characters inside the password value.
                subPart = s.Split(new char[] { '=' }, 2);
                if (subPart.Length > 1)
                {
                    switch (subPart[0].ToUpper())
                    {
                        case "PWD":
                        case "PASSWORD":
                            // Everything after the first '=' is taken as the password, including
                            // any spaces, and the key must be exactly PWD or PASSWORD with no
                            // spaces around it.
                            oldPassword = s.Remove(0, subPart[0].Length + 1);
                            break;
                    }
                }

                // Only the first part that holds a password is changed, because every path below
                // breaks out of the loop.
                if (oldPassword != null)
                {
                    part = s;
                    if (replaceString != null)
                    {
                        // String.Replace changes every match in the part, so a password that also
                        // appears in the key name, such as "P", changes the key as well.
                        newPassword = s.Replace(oldPassword, replaceString);
                        break;
                    }

                    if (oldPassword.Length == 0)
                    {
                        break;
                    }

                    if (decrypt)
                    {
                        // A given replacement string takes priority, and the decrypt flag is used
                        // only when replaceString is null.
                        newPassword = s.Replace(oldPassword, SecretKey.DecryptData(oldPassword));
                        break;
                    }

                    newPassword = s.Replace(oldPassword, SecretKey.EncryptData(oldPassword));
                    break;
                }
            }
            if (newPassword != null)
            {
                // The whole connection string is searched for the old part, so an identical part
                // elsewhere in it is replaced as well.
                return connectionString.Replace(part, newPassword);
            }
            else
            {
                return connectionString;
            }
        }
        #endregion DataBaseString

        /// <summary>
        /// Create a dynamic data object by given a typename
        /// </summary>
        /// <param name="assemblyString">the namespace</param>
        /// <param name="classString">the clas with classname</param>
        /// <returns></returns>
        public static object LoadObjectFromAssemblyType(string assemblyString, string classString, Type type)
        {
            Assembly assembly;

            // A null assemblyString throws here, and an empty one loads from this helper's own
            // assembly.
            if (assemblyString.Length != 0)
            {
                assembly = Assembly.Load(assemblyString);
            }
            else
            {
                assembly = Assembly.GetExecutingAssembly();
            }

            // The type lookup ignores case and throws if the type is not found; the type parameter
            // is not used.
            Type connType = assembly.GetType(classString, true, true);
            // The type must have a public parameterless constructor, or CreateInstance throws.
            return System.Activator.CreateInstance(connType);
        }
    }
}
