namespace CloudAdminCommon.Access
{
    /// <summary>
    /// Outcome of DataAccessor.ChangeLoginUser: NewLogin when the new name already belongs to
    /// another account, RestartApplication when the change could not be written, UserChanged when
    /// the current account now carries the new name.
    /// </summary>
    public enum ChangeLoginUserResult
    {
        UserChanged,
        NewLogin,
        RestartApplication
    }
}
