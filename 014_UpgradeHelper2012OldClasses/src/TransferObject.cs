/*
 * Plain public-field records keyed by username: credential usage per host and credential,
 * configuration key/value pairs, and per-item sort flags and order numbers.
 */
namespace UpgradeHelper2012.OldClasses
{
    public class OldCredUsageData
    {
        public string Username;
        public int HostId;
        public int CredId;
        public CredentialsUsage CredUsage;
    }

    public class OldConfigData
    {
        public string Username;
        public string ConfigKey;
        public string ConfigValue;
    }

    public class OldItemSort
    {
        public string Username;
        public int Id;
        public bool Sort;
    }

    public class OldItemOrder
    {
        public string Username;
        public int Id;
        public int Order;
    }
}
