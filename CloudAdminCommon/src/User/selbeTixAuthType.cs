namespace CloudAdminCommon.User
{
    /// <summary>
    /// How the logged-in user was authenticated.
    /// </summary>
    public enum selbeTixAuthType
    {
        SELBETIX_AUTH_NONE,
        SELBETIX_AUTH_WINDOWS,
        SELBETIX_AUTH_USER_PASSWORD,
        AzureAD
    }
}
