/*
 * Holds one member of a security group; equality compares Username, Domain and SID
 * case-sensitively and ignores Id, GroupId and UserType.
 */
namespace UpgradeHelper2012.OldClasses
{
    public class SecurityGroupUser
    {
        public int Id;
        public int GroupId;
        public string Username = string.Empty;
        public string Domain = string.Empty;
        public string SID = string.Empty;
        public SecurityGroupUserTypes UserType;

        public override bool Equals(object obj)
        {
            if (!(obj is SecurityGroupUser)) return false;
            SecurityGroupUser dataItem = (SecurityGroupUser)obj;

            if ((dataItem.Username == this.Username) && (dataItem.Domain == this.Domain) && (dataItem.SID == this.SID))
                return true;
            else
                return false;
        }

        public override int GetHashCode()
        {
            // Hashing Username alone agrees with Equals, since equal users share it.
            return Username == null ? 0 : Username.GetHashCode();
        }
    }
}
