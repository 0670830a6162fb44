namespace CommonHelper.Directory
{
    /// <summary>
    /// Enumaration PwdChangeResult
    /// </summary>
    public enum PwdChangeResult : int
    {
        /// <summary>
        /// Successfully
        /// </summary>
        Successfully = 0,
        /// <summary>
        /// OldPwdWrong
        /// </summary>
        OldPwdWrong = 1,
        /// <summary>
        /// PolicyNotOk
        /// </summary>
        PolicyNotOk = 2,
        /// <summary>
        /// CannotChange
        /// </summary>
        CannotChange = 3,
        /// <summary>
        /// UnknownError
        /// </summary>
        UnknownError = 4
    }
}
