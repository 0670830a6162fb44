/*
 * Declares a storage contract for console data, covering connection and transaction control,
 * data-source and schema-version checks, and create, read, update and remove operations for items,
 * item roles, properties and their usages, console users, security groups and assignments, and
 * logs. Items, properties, groups and roles are keyed by Guid identifiers, and many reads are also
 * scoped by a user id. Most mutators report their result as a bool. VersionCheck lists the
 * outcomes that CheckVersion can return.
 */
using System;
using System.Collections.Generic;
using CloudAdminAPI.Security;
using CloudAdminAPI.Interfaces;

namespace CloudAdminDataAccess {
    /// <summary>
    /// Outcomes returned by CheckVersion for the version number passed to it.
    /// </summary>
    public enum VersionCheck {
        NotAvailable,
        NotSupported,
        UpdateNeeded,
        Valid
    }

    public interface IDataAccessor {
        bool        OpenConnection                  ();

        /// <summary>
        /// StartTransaction and EndTransaction form a pair, and the bool passed to EndTransaction
        /// chooses whether the work done since the start is committed.
        /// </summary>
        void        StartTransaction                ();
        void        EndTransaction                  (bool commit);

        /// <summary>
        /// Availability comes back as a bool, and the ref parameter lets an implementation assign
        /// an exception to the caller's variable alongside that result.
        /// </summary>
        bool        CheckDataSourceAvailable        (ref Exception ex);
        VersionCheck CheckVersion                   (int version);

        DateTime    GetCreateDate                   ();
        DateTime    GetCurrentDate                  ();

        /// <summary>
        /// Item reads and the sort and sequence setters take a user id as well as the item, while
        /// removal needs only the item id.
        /// </summary>
        bool        BaseItemRemove                  (Guid itemId);
        bool        BaseItemSet                     (IBaseItem baseItem);
        bool        BaseItemSortSet                 (IBaseItem baseItem, Guid userId);
        bool        BaseItemSequenceSet             (IBaseItem baseItem, Guid userId);
        IBaseItem   BaseItemGet                     (Guid itemId, Guid userId);
        List<IBaseItem> BaseItemGetAll              (Guid userId);
        List<IBaseItem> BaseItemGetChilds           (Guid parentId, Guid userId);
        /// <summary>
        /// Next to the source item, the caller supplies both the id for the copy and the id of the
        /// copy's parent.
        /// </summary>
        bool        ItemCopy                        (IBaseItem item, Guid copyItemId, Guid parentCopyItemId);

        List<IBaseItemRoleAssignments> BaseItemRolesGet (Guid itemId);
        bool        BaseItemRolesAdd                (Guid itemId, Guid roleId);
        bool        BaseItemRolesRemove             (Guid itemId, Guid roleId);        

        bool        PropertiesRemove                (Guid itemId, Guid rolePropertyId, Guid userId);
        bool        PropertiesSet                   (IPropertiesItemData data);
        bool        PropertiesUsageSet              (IPropertiesItemUsage data);
        bool        PropertiesUsageRemove           (IPropertiesItemUsage data);

        /// <summary>
        /// Three overloads narrow the same query, first to all property data for a user, then to
        /// one item, then to a single entry for one role property, which returns one object instead
        /// of a list.
        /// </summary>
        List<IPropertiesItemData> PropertiesGet     (Guid userId);
        List<IPropertiesItemData> PropertiesGet     (Guid userId, Guid itemId);
        IPropertiesItemData PropertiesGet           (Guid userId, Guid itemId, Guid rolePropertyId);

        /// <summary>
        /// These overloads mirror the PropertiesGet narrowing, listed from the most specific form
        /// to the least.
        /// </summary>
        IPropertiesItemUsage PropertiesUsageGet     (Guid userId, Guid itemId, Guid rolePropertyId);
        List<IPropertiesItemUsage> PropertiesUsageGet (Guid userId, Guid itemId);
        List<IPropertiesItemUsage> PropertiesUsageGet (Guid userId);

        List<ConsoleUser> ConsoleUserGetAll         ();
        /// <summary>
        /// The first overload returns a Guid for the user, and the second takes that Guid from the
        /// caller and returns nothing.
        /// </summary>
        Guid        InitializeUser                  (string username, string domain, string sid, int type);
        void        InitializeUser                  (Guid userId, string username, string domain, string sid, int type);
        void        ConsoleUserAdd                  (ConsoleUser user);

        List<SecurityGroup> SecurityGroupGetAll     ();
        bool        SecurityGroupRemove             (Guid groupId);
        bool        SecurityGroupSet                (SecurityGroup group);
        bool        SecurityGroupUsersRemove        (SecurityGroupUsers groupUsers);
        bool        SecurityGroupUsersAdd           (SecurityGroupUsers groupUsers);
        bool        SecurityIdentsOfGroupSet        (SecurityGroupAssignments assignments);
        List<string> SecurityAssignmentsGroupItemGet(Guid groupId, Guid itemId);
        List<SecurityGroupAssignments> SecurityAssignmentsAllGet();

        bool        SecurityAssignmentsGroupItemRemoveAll(Guid itemId);
        bool        LogsAdd                         (LogItem item);
        /// <summary>
        /// logIds names the entries to remove within one log type and item.
        /// </summary>
        bool        LogsRemove                      (LogTypes logType, Guid itemId, List<Guid> logIds);
        List<LogItem> LogsGet                       (LogTypes logType, Guid itemId, DateTime startDate, DateTime endDate, string itemName, string username, string computer);
        /// <summary>
        /// Both pruning methods act on a single log type, one taking a number of days and the other
        /// a count.
        /// </summary>
        void        LogsRemoveByDays                (LogTypes logType, int days);
        void        LogsRemoveByCount               (LogTypes logType, int count);

        void        ClearAll                        (Guid currentUserId);
        void        UserDelete                      (Guid userId);        
    }
}
