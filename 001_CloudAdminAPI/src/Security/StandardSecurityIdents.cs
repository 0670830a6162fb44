
namespace CloudAdminAPI.Security
{
    /// <summary>
    /// definiert die standard-Identifikation der StandardSecurities in den Standardobjekten
    /// sollten auf <c>#region Security</c> stehen
    /// erstmal in DAL, da der Cachingservice auch noch das braucht
    /// </summary>
    public static class StandardSecurityIdents
    {
        /// <summary>
        /// Identifier strings for standard permissions; stored values, so changing a string breaks
        /// matching with existing entries.
        /// </summary>
        public const string DELETE = "_Delete_";
        public const string EDIT_STANDARD = "_Edit_";
        public const string EDIT_PERSONAL = "_EditPer_";
        public const string READ = "_Read_";
        public const string CREATESUBITEMS = "_CreateSubItems_";
        public const string PRIVATEOBJECTS = "_Private_";
    }
}
