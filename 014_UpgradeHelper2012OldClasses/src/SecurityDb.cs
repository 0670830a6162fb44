/*
 * Reads security groups, their members and their item assignments from the database through
 * IDbProvider. The grouping methods turn flat result rows into nested objects with a control-break
 * loop. A new object starts whenever the grouping key differs from the previous row's key, and
 * following rows with the same key add members or identifiers to it. Results are therefore only
 * right when the stored procedures return rows sorted by those keys. Each method gets a provider
 * from the connection string and closes it in a finally block. Group id -1 stands for the built-in
 * admin group, whose name is set in code.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Data;
using System.Security.Principal;

using CommonHelper.Helper;

namespace UpgradeHelper2012.OldClasses
{
    public class SecurityDb
    {
        /// <summary>
        /// Get all avialable security groups
        /// </summary>
        /// <returns>List of all available security groups</returns>
        public static List<SecurityGroup> GetAllSecurityGroups(string connectionString)
        {
            List<SecurityGroup> retVal = new List<SecurityGroup> ();
            IDbProvider prov = GetDbProvider.GetProvider(connectionString);

            try
            {
                // Starts at -1, the admin group's id, which is current at the beginning. A first
                // row with GroupId -1 therefore adds its user to the admin entry instead of
                // creating a second group.
                int currentGroupId = -1;
                SecurityGroup currentSecGroup = null;

                // add admin group
                currentSecGroup = new SecurityGroup();
                currentSecGroup.GroupId = -1;
                currentSecGroup.Groupname = "admin";
                currentSecGroup.Description = "";
                currentSecGroup.BuiltInGroup = true;
                // The admin group is always the first list entry, even when the query returns no
                // rows.
                retVal.Add(currentSecGroup);
                currentSecGroup.GroupUsers = new List<SecurityGroupUser>();

                prov.SetCommand("vConsoleSelectAllSecurityGroups");
                prov.ExecuteReader();
                while (prov.ReadNextRow())
                {
                    int tempGroupId = prov.GetInt32FromReader("GroupId");
                    // Control break on GroupId. Example: rows (3, alice), (3, bob), (5, empty)
                    // give admin, group 3 with two users and group 5 with none.
                    if (tempGroupId != currentGroupId)
                    {
                        currentGroupId = tempGroupId;
                        currentSecGroup = new SecurityGroup();
                        currentSecGroup.GroupId = tempGroupId;
                        currentSecGroup.Groupname = prov.GetStringFromReader("Groupname");
                        currentSecGroup.Description = prov.GetStringFromReader("Description");
                        retVal.Add(currentSecGroup);
                        currentSecGroup.GroupUsers = new List<SecurityGroupUser>();
                    }
                    string tempUser = prov.GetStringFromReader("Username");
                    // A row with an empty user name still creates its group but adds no member, so
                    // groups without users keep their place in the list.
                    if (!string.IsNullOrEmpty(tempUser))
                    {
                        SecurityGroupUser user = new SecurityGroupUser();
                        user.GroupId = currentGroupId;
                        user.Id = prov.GetInt32FromReader("UserId");
                        user.Domain = prov.GetStringFromReader("Domain");
                        user.SID = prov.GetStringFromReader("SID");
                        user.Username = prov.GetStringFromReader("Username");
                        currentSecGroup.GroupUsers.Add(user);
                    }
                }

            }
            finally
            {
                prov.CloseConnection();
            }
            return retVal;
        }

        /// <summary>
        /// Get security assignments for the specified item.
        /// </summary>
        /// <param name="itemId">Id of the item</param>
        /// <returns>The security assignments for the item or an empty collection</returns>
        public static List<SecurityGroupAssignments> GetSecurityAssignmentsForItem(string connectionString, int itemId, ObjectTypes objectType)
        {
            // Delegates with an empty externalId.
            return GetSecurityAssignmentsForItem(connectionString, itemId, objectType, String.Empty);
        }

        /// <summary>
        /// Get security assignments for the specified item.
        /// </summary>
        /// <param name="itemId">Id of the item</param>
        /// <returns>The security assignments for the item or an empty collection</returns>
        public static List<SecurityGroupAssignments> GetSecurityAssignmentsForItem(string connectionString, int itemId, ObjectTypes objectType, string externalId)
        {
            IDbProvider prov = GetDbProvider.GetProvider(connectionString);
            try
            {
                List<SecurityGroupAssignments> retVal = new List<SecurityGroupAssignments>();

                // The control break starts from -1, and every entry after the first begins when
                // GroupId differs from the previous row's.
                int currentGroupId = -1;
                SecurityGroupAssignments currentSecGroup = null;

                prov.SetCommand("vConsoleSelectSecurityGroupAssignmentsForItem");
                prov.AddParameter("@DataId", DbType.Int32, 4, itemId);
                prov.ExecuteReader();

                while (prov.ReadNextRow())
                {
                    int tempGroupId = prov.GetInt32FromReader("GroupId");
                    if (tempGroupId != currentGroupId)
                    {
                        currentGroupId = tempGroupId;

                        currentSecGroup = new SecurityGroupAssignments();
                        currentSecGroup.GroupId = tempGroupId;
                        // DataId comes from the argument, so every returned entry carries the
                        // requested item id.
                        currentSecGroup.DataId = itemId;

                        // Don't use the groupname and desc value, because it is outdated filled from any time.
                        if (currentSecGroup.GroupId == -1)
                        {
                            currentSecGroup.GroupName = "admin";
                        }
                        else
                        {
                            currentSecGroup.GroupName = prov.GetStringFromReader("Groupname");
                        }

                        retVal.Add(currentSecGroup);
                        currentSecGroup.SecurityIdents = new List<string>();
                    }
                    string tempIdent = prov.GetStringFromReader("SecurityIdent");
                    // Rows with an empty identifier only establish the group, so a group can come
                    // back with an empty SecurityIdents list.
                    if (!string.IsNullOrEmpty(tempIdent))
                    {
                        currentSecGroup.SecurityIdents.Add(tempIdent);
                    }
                }
                return retVal;
            }
            finally
            {
                prov.CloseConnection();
            }
        }

        /// <summary>
        /// Get security assignments for all items.
        /// </summary>
        /// <returns>The security assignments for the items or an empty collection</returns>
        public static List<SecurityGroupAssignments> GetSecurityAssignmentsForAllItems(string connectionString)
        {
            // Groups rows by item first, identified by DataId, ObjectType and ExternalId, and then
            // by GroupId within an item. Each entry is one group's assignment to one item.
            IDbProvider prov = GetDbProvider.GetProvider(connectionString);

            List<SecurityGroupAssignments> retVal = new List<SecurityGroupAssignments>();

            try
            {
                // -1111 matches no real id, not even the admin group's -1, so the first row always
                // starts a new entry.
                int currentDataGroupId = -1111;
                int currentGroupId = -1111;
                ObjectTypes currentObjectType = ObjectTypes.All;
                string currentExternalId = String.Empty;

                SecurityGroupAssignments currentSecGroup = null;

                prov.SetCommand("vConsoleSelectSecurityGroupAssignmentsForAllItems");
                prov.ExecuteReader();

                while (prov.ReadNextRow())
                {
                    int tempDataId = prov.GetInt32FromReader("DataId");
                    int tempGroupId = prov.GetInt32FromReader("GroupId");
                    ObjectTypes tempObjectType = (ObjectTypes)prov.GetInt32FromReader("ObjectType");
                    string tempExternalId = prov.GetStringFromReader("ExternalId");

                    // A change of item always starts a new entry, even if GroupId equals the
                    // previous row's. Example: rows (10, g2, a), (10, g2, b), (10, g4, c), (11,
                    // g2, d) give three entries: 10/2 {a, b}, 10/4 {c} and 11/2 {d}.
                    if (tempDataId != currentDataGroupId || tempObjectType != currentObjectType || tempExternalId != currentExternalId)
                    {
                        currentGroupId = tempGroupId;

                        currentDataGroupId = tempDataId;
                        currentObjectType = tempObjectType;
                        currentExternalId = tempExternalId;

                        currentSecGroup = new SecurityGroupAssignments();
                        currentSecGroup.GroupId = tempGroupId;
                        currentSecGroup.DataId = tempDataId;
                        currentSecGroup.ObjectType = tempObjectType;
                        currentSecGroup.ExternalId = tempExternalId;

                        // Don't use the groupname and desc value, because it is outdated filled from any time.
                        if (currentSecGroup.GroupId == -1)
                        {
                            currentSecGroup.GroupName = "admin";
                        }
                        else
                        {
                            currentSecGroup.GroupName = prov.GetStringFromReader("Groupname");
                        }

                        retVal.Add(currentSecGroup);
                        currentSecGroup.SecurityIdents = new List<string>();
                    }
                    else
                    {
                        // Same item, different group: a new entry is needed, and the item fields
                        // are copied from the current row.
                        if (tempGroupId != currentGroupId)
                        {
                            currentGroupId = tempGroupId;

                            currentSecGroup = new SecurityGroupAssignments();
                            currentSecGroup.GroupId = tempGroupId;
                            currentSecGroup.DataId = tempDataId;
                            currentSecGroup.ObjectType = tempObjectType;
                            currentSecGroup.ExternalId = tempExternalId;

                            // Don't use the groupname and desc value, because it is outdated filled from any time.
                            if (currentSecGroup.GroupId == -1)
                            {
                                currentSecGroup.GroupName = "admin";
                            }
                            else
                            {
                                currentSecGroup.GroupName = prov.GetStringFromReader("Groupname");
                            }

                            retVal.Add(currentSecGroup);
                            currentSecGroup.SecurityIdents = new List<string>();
                        }
                    }
                    string tempIdent = prov.GetStringFromReader("SecurityIdent");
                    if (!string.IsNullOrEmpty(tempIdent))
                    {
                        currentSecGroup.SecurityIdents.Add(tempIdent);
                    }
                }
            }
            finally
            {
                prov.CloseConnection();
            }
            return retVal;
        }

        /// <summary>
        /// Returns a flat list of the non-empty security identifiers for one group and item pair,
        /// or an empty list when none match.
        /// </summary>
        public static List<string> GetSecurityAssignmentsForGroup(string connectionString, int groupId, int itemId)
        {
            List<string> secIdents = new List<string> ();

            IDbProvider prov = GetDbProvider.GetProvider(connectionString);
            try
            {
                prov.SetCommand("vConsoleSelectSecurityIdentsForGroup");
                prov.AddParameter("@GroupId", DbType.Int32, 4, groupId);
                prov.AddParameter("@DataId", DbType.Int32, 4, itemId);
                prov.ExecuteReader();

                while (prov.ReadNextRow())
                {
                    string tempIdent = prov.GetStringFromReader("SecurityIdent");
                    if (!string.IsNullOrEmpty(tempIdent))
                    {
                        secIdents.Add(tempIdent);
                    }
                }

            }
            finally
            {
                prov.CloseConnection();
            }
            return secIdents;
        }

        /// <summary>
        /// Get all assigned groups for the specified security identifier list.
        /// </summary>
        /// <param name="sids">List of SIDs</param>
        /// <returns>List of all available security groups for the SIDs</returns>
        public static List<int> GetAllAssignedGroupsForSids(string connectionString, IdentityReferenceCollection sids)
        {
            IDbProvider prov = GetDbProvider.GetProvider(connectionString);
            List<int> retVal = new List<int> ();

            try
            {
                // Split the security ident list to prevent buffer overflows
                int current = 0;
                bool maxLength = true;
                do
                {
                    StringBuilder builder = new StringBuilder();

                    maxLength = true;
                    while (current < sids.Count)
                    {
                        // Each SID is wrapped in single quotes, and the list is comma-separated,
                        // e.g. 'S-1-5-32-544','S-1-5-32-545'.
                        builder.Append("'" + sids[current].ToString() + "'");
                        current++;
                        if (current < sids.Count)
                        {
                            // max length of the security idents list is 3500
                            if (builder.Length + (sids[current].ToString().Length + 3) > 3400)
                            {
                                maxLength = false;
                                break;
                            }
                            else
                            {
                                builder.Append(",");
                            }
                        }
                    }

                    prov.SetCommand("vConsoleSecuritySelectGroupsForSids");
                    // The same provider is reused for every batch, so clearing keeps each call to
                    // a single @Sids parameter.
                    prov.ClearAllParameters();
                    prov.AddParameter("@Sids", DbType.String, 3500, builder.ToString());
                    DataTable securitySidTable = prov.ExecuteDataSet().Tables[0];

                    foreach (DataRow row in securitySidTable.Rows)
                    {
                        int secGroupId = Helper.GetIntFromDataRow(row, "GroupId");
                        // Group id 0 is skipped, and ids already found are not added again, so the
                        // result has no duplicates across batches.
                        if (secGroupId != 0 && !retVal.Contains(secGroupId))
                        {
                            retVal.Add(secGroupId);
                        }
                    }
                } while (!maxLength);
            }
            catch (Exception)
            {
                // Any failure returns null rather than an empty list, so callers must tell "no
                // groups" apart from "lookup failed".
                return null;
            }
            finally
            {
                prov.CloseConnection();
            }
            return retVal;
        }

        /// <summary>
        /// Get all assigned groups for the selbeTix username.
        /// </summary>
        /// <param name="username">selbeTix username</param>
        /// <returns>List of all available security groups for the username</returns>
        public static List<int> GetAllAssignedGroupsForUsername(string connectionString, string username)
        {
            List<int> retVal = new List<int> ();

            IDbProvider prov = GetDbProvider.GetProvider(connectionString);
            try
            {
                // The user name parameter is limited to 150 characters here.
                prov.SetCommand("vConsoleSecuritySelectGroupsForUsername");
                prov.AddParameter("@Username", DbType.String, 150, username);
                prov.ExecuteReader();

                while (prov.ReadNextRow())
                {
                    int secGroupId = prov.GetInt32FromReader("GroupId");
                    // As in the SID lookup, id 0 is skipped and each group id appears once.
                    if (secGroupId != 0)
                    {
                        if (!retVal.Contains(secGroupId))
                        {
                            retVal.Add(secGroupId);
                        }
                    }
                }
            }
            finally
            {
                prov.CloseConnection();
            }
            return retVal;
        }

        /// <summary>
        /// Get all selbeTix users wich were imported from AD (SingleUser=0)
        /// </summary>
        /// <returns>List of all available selbeTix users</returns>
        public static List<string> GetAuthSingleUsernames(string connectionString)
        {
            IDbProvider prov = GetDbProvider.GetProvider(connectionString);
            List<string> names = new List<string> ();

            try
            {
                prov.SetCommand("vConsoleSecurityGetSingleUsernames");
                prov.ExecuteReader();

                while (prov.ReadNextRow())
                {
                    // Unlike the other readers, this one keeps null or empty names in the list.
                    string name = prov.GetStringFromReader("Username");
                    names.Add(name);
                }
            }
            finally
            {
                prov.CloseConnection();
            }
            return names;
        }
    }
}
