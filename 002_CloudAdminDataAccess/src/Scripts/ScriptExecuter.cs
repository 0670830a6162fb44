using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data.Common;
using System.Data.SqlClient;
using System.IO;
using System.Reflection;
using System.Text.RegularExpressions;

namespace CloudAdminDataAccess.Scripts
{
    /// <summary>
    /// Runs SQL scripts embedded in an assembly: the create scripts on the server's master
    /// database (only when ExecuteCreateDatabase is set), then the scripts of the database itself,
    /// both with the creating login. Each script is split into the batches between lines that
    /// hold only GO; the first failing batch ends the run. A batch that names @DatabaseName,
    /// @AccessUser or @AccessPassword gets that value as a parameter.
    /// </summary>
    public class ScriptExecuter
    {
        public string AssemblyName = "CloudAdminDataAccess.dll";
        public string RootNamespace = "CloudAdminDataAccess.";
        public string DatabaseServer = string.Empty;
        public string DatabaseName = string.Empty;
        public string DatabaseCreateUser = string.Empty;
        public string DatabaseCreatePassword = string.Empty;
        public bool DatabaseCreateIntegrated;
        public string DatabaseAccessUser = string.Empty;
        public string DatabaseAccessPassword = string.Empty;
        public bool DatabaseAccessIntegrated;
        public string FailoverPartner = string.Empty;
        public bool UseSSLEncryption;
        /// <summary>
        /// Seconds; 0 keeps the client's default.
        /// </summary>
        public int ConnectionTimeout;
        public bool ExecuteCreateDatabase;
        public List<string> ExecuteCreateDatabaseScripts = new List<string>();
        public List<string> ExecuteScripts = new List<string>();
        public Exception ExecutionException;

        private static readonly Regex BatchSeparator = new Regex(@"^[ \t]*GO[ \t]*\r?$", RegexOptions.Multiline | RegexOptions.IgnoreCase);

        /// <summary>
        /// Runs the queued scripts; the worker, when given, gets the share done and the name of
        /// the script about to run.
        /// </summary>
        public ScriptExecuteResults Start(BackgroundWorker worker)
        {
            List<string> createScripts = ExecuteCreateDatabase ? ExecuteCreateDatabaseScripts : new List<string>();
            int total = Math.Max(1, createScripts.Count + ExecuteScripts.Count);
            int done = 0;
            try
            {
                Assembly assembly = LoadScriptAssembly();
                foreach (List<string> scripts in new List<string>[] { createScripts, ExecuteScripts })
                {
                    if (scripts.Count == 0)
                    {
                        continue;
                    }
                    using (DbConnection connection = CreateConnection(scripts == createScripts))
                    {
                        connection.Open();
                        foreach (string script in scripts)
                        {
                            if (worker != null)
                            {
                                worker.ReportProgress(done * 100 / total, script);
                            }
                            RunScript(connection, ReadScript(assembly, script));
                            done++;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ExecutionException = ex;
                return ScriptExecuteResults.ExecutionException;
            }
            return ScriptExecuteResults.Successfull;
        }

        /// <summary>
        /// A connection with the creating login, to master or to the database.
        /// </summary>
        protected virtual DbConnection CreateConnection(bool master)
        {
            SqlConnectionStringBuilder builder = new SqlConnectionStringBuilder();
            builder.DataSource = DatabaseServer;
            builder.InitialCatalog = master ? "master" : DatabaseName;
            builder.IntegratedSecurity = DatabaseCreateIntegrated;
            if (!DatabaseCreateIntegrated)
            {
                builder.UserID = DatabaseCreateUser;
                builder.Password = DatabaseCreatePassword;
            }
            if (!string.IsNullOrEmpty(FailoverPartner))
            {
                builder.FailoverPartner = FailoverPartner;
            }
            builder.Encrypt = UseSSLEncryption;
            if (ConnectionTimeout > 0)
            {
                builder.ConnectTimeout = ConnectionTimeout;
            }
            return new SqlConnection(builder.ConnectionString);
        }

        private void RunScript(DbConnection connection, string script)
        {
            foreach (string batch in BatchSeparator.Split(script))
            {
                if (batch.Trim().Length == 0)
                {
                    continue;
                }
                using (DbCommand command = connection.CreateCommand())
                {
                    command.CommandText = batch;
                    AddParameter(command, "@DatabaseName", DatabaseName);
                    AddParameter(command, "@AccessUser", DatabaseAccessUser);
                    AddParameter(command, "@AccessPassword", DatabaseAccessPassword);
                    command.ExecuteNonQuery();
                }
            }
        }

        private static void AddParameter(DbCommand command, string name, string value)
        {
            if (command.CommandText.IndexOf(name, StringComparison.OrdinalIgnoreCase) >= 0)
            {
                DbParameter parameter = command.CreateParameter();
                parameter.ParameterName = name;
                parameter.Value = value ?? string.Empty;
                command.Parameters.Add(parameter);
            }
        }

        /// <summary>
        /// The assembly named AssemblyName: one already loaded under that file name, else the file
        /// of that name beside this assembly.
        /// </summary>
        private Assembly LoadScriptAssembly()
        {
            foreach (Assembly loaded in AppDomain.CurrentDomain.GetAssemblies())
            {
                if (string.Equals(loaded.GetName().Name + ".dll", AssemblyName, StringComparison.OrdinalIgnoreCase))
                {
                    return loaded;
                }
            }
            return Assembly.LoadFrom(Path.Combine(Path.GetDirectoryName(typeof(ScriptExecuter).Assembly.Location), AssemblyName));
        }

        private string ReadScript(Assembly assembly, string script)
        {
            using (Stream stream = assembly.GetManifestResourceStream(RootNamespace + script))
            {
                if (stream == null)
                {
                    throw new FileNotFoundException("Script not found in " + AssemblyName + ": " + RootNamespace + script);
                }
                using (StreamReader reader = new StreamReader(stream))
                {
                    return reader.ReadToEnd();
                }
            }
        }
    }
}
