using System;
using System.Collections.Generic;
using System.Data.Common;
using System.IO;
using CloudAdminDataAccess;
using CloudAdminDataAccess.Scripts;
using Xunit;

public class ScriptExecuterTests : IDisposable
{
    readonly string file = Path.Combine(Path.GetTempPath(), "cadascripts" + Guid.NewGuid().ToString("N") + ".db");

    public void Dispose() { File.Delete(file); }

    /// <summary>Runs the executer's scripts on a SQLite file (the Mono provider) instead of SQL Server.</summary>
    class FileExecuter : ScriptExecuter
    {
        public string File;
        protected override DbConnection CreateConnection(bool master) { return Open(File); }
    }

    static DbConnection Open(string file)
    {
        Type type = Type.GetType("Mono.Data.Sqlite.SqliteConnection, Mono.Data.Sqlite, Version=4.0.0.0, Culture=neutral, PublicKeyToken=0738eb9f132ed756", true);
        return (DbConnection)Activator.CreateInstance(type, "Data Source=" + file);
    }

    FileExecuter Executer(params string[] scripts)
    {
        FileExecuter executer = new FileExecuter { File = file, AssemblyName = "CloudAdminDataAccess.Tests.dll", RootNamespace = "CloudAdminDataAccess.Tests." };
        executer.DatabaseName = "db";
        executer.DatabaseAccessUser = "reader";
        executer.ExecuteCreateDatabaseScripts.Add("Scripts.Create.sql");
        executer.ExecuteScripts.AddRange(scripts);
        return executer;
    }

    List<string> Runs()
    {
        List<string> runs = new List<string>();
        using (DbConnection connection = Open(file))
        {
            connection.Open();
            DbCommand command = connection.CreateCommand();
            command.CommandText = "SELECT Step, Name FROM Runs ORDER BY Step";
            using (DbDataReader reader = command.ExecuteReader())
                while (reader.Read())
                    runs.Add(reader.GetValue(0) + ":" + reader.GetValue(1));
        }
        return runs;
    }

    [Fact]
    public void RunsEachBatchAndStopsAtTheFailingOne()
    {
        FileExecuter executer = Executer("Scripts.Failing.sql", "Scripts.Later.sql");
        executer.ExecuteCreateDatabase = true;

        Assert.Equal(ScriptExecuteResults.ExecutionException, executer.Start(null));
        Assert.Contains("Missing", executer.ExecutionException.Message);
        Assert.Equal(new[] { "1:db", "2:reader", "3:" }, Runs());
    }

    [Fact]
    public void CreateScriptsRunOnlyWhenCreatingTheDatabase()
    {
        using (DbConnection connection = Open(file))
        {
            connection.Open();
            DbCommand command = connection.CreateCommand();
            command.CommandText = "CREATE TABLE Runs (Step int, Name text)";
            command.ExecuteNonQuery();
        }
        FileExecuter executer = Executer("Scripts.Later.sql");

        Assert.Equal(ScriptExecuteResults.Successfull, executer.Start(null));
        Assert.Equal(new[] { "6:" }, Runs());
    }

    [Fact]
    public void EveryScriptTheWizardQueuesIsEmbedded()
    {
        List<string> names = new List<string>(DatabaseScripts.CreateDatabaseCurrent) { DatabaseScripts.CreateDatabase, DatabaseScripts.CreateAccessUser };
        names.AddRange(DatabaseScripts.Update1);
        names.AddRange(DatabaseScripts.Update2015Patch2);
        names.AddRange(DatabaseScripts.Update2015Patch4);
        foreach (string name in names)
            Assert.NotNull(typeof(DatabaseScripts).Assembly.GetManifestResourceStream("CloudAdminDataAccess." + name));
    }

    [Fact]
    public void ConnectionCheckReportsAnUnreachableServer()
    {
        Exception ex = null;
        SqlHelper.ConnectionCheckResults result = SqlHelper.CheckConnectionString("tcp:127.0.0.1,1", "db", "sa", "pwd", false, false, 2, string.Empty, ref ex);

        Assert.Equal(SqlHelper.ConnectionCheckResults.ConnectionFailed, result);
        Assert.NotNull(ex);
    }
}
