using CloudAdminAPI.Access;
using CloudAdminAPI.Interfaces;
using CloudAdminAPI.Security;

namespace CloudAdminAPI.DataObjects
{
    /// <summary>
    /// Definiert die Zulässigkeit für eine Gruppe Nodes
    /// </summary>
    public enum PropertiesAllowedUsageTypes
    {
        /// <summary>
        /// Which usage types a role property permits; each name combines the PropertiesUsageTypes
        /// values that may be chosen.
        /// </summary>
        Default,
        DefaultInherit,
        DefaultInheritPersonal,
        DefaultPersonal,
        Personal
    }

    /// <summary>
    /// definiert die Zulässigkeit für eine Gruppe Nodes
    /// </summary>
    public enum PropertiesAllowedEnvironmentTypes
    {
        /// <summary>
        /// Bit flags: All is 1 + 2 + 4 = 7, so a value like 3 means File and Database;
        /// INodeRoleProperties.AllowedEnvironmentTypes carries such an int.
        /// </summary>
        All = 1 + 2 + 4,
        File = 1,
        Database = 2,
        Http = 4
    }

    /// <summary>
    /// Datentyp des Property.
    /// </summary>
    public enum PropertiesUsageTypes
    {
        /// <summary>
        /// Usage of one stored property record, kept in IPropertiesItemUsage.UsageType.
        /// </summary>
        Default,
        Inherit,
        Personal
    }
}
