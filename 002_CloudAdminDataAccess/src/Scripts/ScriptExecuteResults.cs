namespace CloudAdminDataAccess.Scripts
{
    /// <summary>
    /// Outcome of a database creation run. On anything but Successfull the cause is in
    /// ScriptExecuter.ExecutionException (it may stay null when the SQL Express setup only
    /// reported failure).
    /// </summary>
    public enum ScriptExecuteResults
    {
        Successfull,
        CouldNotInstallSQLExpress,
        ExecutionException
    }
}
