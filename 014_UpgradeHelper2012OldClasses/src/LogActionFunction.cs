/*
 * Takes the same four strings as IDbProvider.LogTransaction; an instance is passed to
 * SetLogFunction.
 */
namespace UpgradeHelper2012.OldClasses
{
    public delegate void LogActionFunction(
        string userName, string commandType, string commandText, string parameter);
}
