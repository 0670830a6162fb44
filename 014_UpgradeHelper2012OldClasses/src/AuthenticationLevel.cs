namespace UpgradeHelper2012.OldClasses
{
    public enum AuthenticationLevel
    {
        /// <summary>
        /// Only the RDP protocol reads these levels; other protocols ignore them.
        /// </summary>
        NoAuth,         // for RDP protocol only
        RequireAuth,    // for RDP protocol only
        AttemptAuth     // for RDP protocol only
    }
}
