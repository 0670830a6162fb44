/*
 * Keeps an in-memory cache of tree items, their property records and usages, role assignments,
 * security groups with their assignments, console users and logs, all in plain lists searched
 * linearly by Guid keys. Most members check IsActive first: while it is false, lookups answer null
 * and updates do nothing. Several skip that check, including SearchFavoritesItem, the raw list
 * accessors, PropertiesUsageGet, PropertiesUsageSetList, ConsoleUserSetList and most security
 * methods. Single-entry setters usually replace the entry with the same key, while list setters
 * append in bulk. ItemCopy clones an item together with its properties, usages and role record,
 * and ExportDataFromCacheInXml copies every list into one XmlDataStruct.
 */
using System;
using System.Collections.Generic;
using CloudAdminAPI.Interfaces;
using System.Windows.Forms;
using CloudAdminAPI.Security;
using System.Xml.Serialization;
using CommonHelper;
using CloudAdminAPI.Access;
using CloudAdminAPI.DataObjects;

namespace CloudAdminDataAccess
{
    public class CacheAccessor
    {
        /// <summary>
        /// Compared in BaseItemGetChilds so that, at the root level (parent Guid.Empty), the item
        /// with this id is left out of the children; below the root it is returned like any other
        /// item.
        /// </summary>
        public static Guid ID_DEFAULT_CONNECTION = new Guid("00000000-0000-0000-0000-000000000001");

        /// <summary>
        /// Items are found by ItemId with a linear Find. Only BaseItemSet replaces by id, so bulk
        /// additions through SetBaseItems can leave duplicates, and Find then returns the first
        /// one.
        /// </summary>
        List<IBaseItem> m_Items = new List<IBaseItem>();
        /// <summary>
        /// PropertiesRemove keys property records on ItemId, PropertiesId and UserId together, so
        /// one item may hold several records per property id, one for each user.
        /// </summary>
        List<IPropertiesItemData> m_Properties = new List<IPropertiesItemData>();
        /// <summary>
        /// Usage records are keyed by ItemId and PropertiesId; PropertiesUsageRemove removes only
        /// the first match for that pair.
        /// </summary>
        List<IPropertiesItemUsage> m_PropertiesUsage = new List<IPropertiesItemUsage>();
        /// <summary>
        /// BaseItemRolesGet returns the first record whose ItemId matches, so one record per item
        /// is expected; BaseItemRolesSet and the two-Guid overload keep it that way.
        /// </summary>
        List<IBaseItemRoleAssignments> m_BaseItemRoles = new List<IBaseItemRoleAssignments>();

        List<SecurityGroup> m_SecurityGroups = new List<SecurityGroup>();
        /// <summary>
        /// Each assignment links one group to one item and carries its SecurityIdents;
        /// SecurityAssignmentsGroupItemSetList keeps at most one per group and item pair.
        /// </summary>
        List<SecurityGroupAssignments> m_SecurityGroupAssignments = new List<SecurityGroupAssignments>();

        List<ConsoleUser> m_ConsoleUsers = new List<ConsoleUser>();

        /// <summary>
        /// Nothing in this class adds to the logs; they are only cleared by ClearCache and copied
        /// out by ExportDataFromCacheInXml.
        /// </summary>
        List<LogItem> m_Logs = new List<LogItem>();

        #region Members and Properties

        /// <summary>
        /// Gates most members: while false, lookups answer null and updates return without changing
        /// anything. ClearCache leaves it unchanged.
        /// </summary>
        private bool m_IsActive;
        public bool IsActive
        {
            get { return m_IsActive; }
            set { m_IsActive = value; }
        }

        /// <summary>
        /// Within this class the loaded flags are only reset, by ClearCache. No query here reads
        /// them, so a false flag does not stop a lookup from answering from whatever the lists
        /// hold.
        /// </summary>
        private bool m_ItemsLoaded = false;
        public bool ItemsLoaded
        {
            get { return m_ItemsLoaded; }
            set { m_ItemsLoaded = value; }
        }
        private bool m_BaseItemRolesLoaded = false;
        public bool BaseItemRolesLoaded
        {
            get { return m_BaseItemRolesLoaded; }
            set { m_BaseItemRolesLoaded = value; }
        }
        private bool m_PropertiesLoaded = false;
        public bool PropertiesLoaded
        {
            get { return m_PropertiesLoaded; }
            set { m_PropertiesLoaded = value; }
        }
        private bool m_PropertiesUsageLoaded = false;
        public bool PropertiesUsageLoaded
        {
            get { return m_PropertiesUsageLoaded; }
            set { m_PropertiesUsageLoaded = value; }
        }
        private bool m_SecurityGroupsLoaded = false;
        public bool SecurityGroupsLoaded
        {
            get { return m_SecurityGroupsLoaded; }
            set { m_SecurityGroupsLoaded = value; }
        }
        private bool m_SecurityAssignmentsLoaded = false;
        public bool SecurityAssignmentsLoaded
        {
            get { return m_SecurityAssignmentsLoaded; }
            set { m_SecurityAssignmentsLoaded = value; }
        }
        private bool m_ConsoleUsersLoaded = false;
        public bool ConsoleUsersLoaded
        {
            get { return m_ConsoleUsersLoaded; }
            set { m_ConsoleUsersLoaded = value; }
        }

        #endregion

        #region Cache Management

        /// <summary>
        /// Resets every loaded flag and empties every list, so the next load starts from nothing.
        /// Lists are cleared in place, so a caller still holding one from BaseItemGetAll,
        /// PropertiesGetAll or a similar accessor sees it empty.
        /// </summary>
        public void ClearCache()
        {
            m_ItemsLoaded = false;
            m_BaseItemRolesLoaded = false;
            m_PropertiesLoaded = false;
            m_PropertiesUsageLoaded = false;
            m_SecurityGroupsLoaded = false;
            m_SecurityAssignmentsLoaded = false;
            m_ConsoleUsersLoaded = false;

            if (m_Items != null)
                m_Items.Clear();
            if (m_BaseItemRoles != null)
                m_BaseItemRoles.Clear();
            if (m_Properties != null)
                m_Properties.Clear();
            if (m_PropertiesUsage != null)
                m_PropertiesUsage.Clear();
            // The file store hands out its own group list, so it is replaced here, not cleared.
            m_SecurityGroups = new List<SecurityGroup>();
            if (m_SecurityGroupAssignments != null)
                m_SecurityGroupAssignments.Clear();
            // ConsoleUserSetList can leave this field null, so a fresh list is made before
            // clearing.
            if (m_ConsoleUsers == null)
                m_ConsoleUsers = new List<ConsoleUser>();
            m_ConsoleUsers.Clear();
            if (m_Logs != null)
                m_Logs.Clear();

        }

        /// <summary>
        /// Copies one item under a new id and parent, then duplicates its property records, usages
        /// and role record with ItemId set to copyItemId. For example, copying item X as Y under
        /// parent P adds a clone of X with ItemId Y and ParentItemId P. It also adds one clone of
        /// each property and usage whose ItemId was X, now pointing at Y.
        /// </summary>
        public void ItemCopy(IBaseItem item, Guid copyItemId, Guid parentCopyItemId)
        {
            Guid originalId = item.ItemId;

            // The item must be a BaseItem; any other IBaseItem implementation throws
            // InvalidCastException here. The copy is added even while IsActive is false.
            BaseItem newItem = (BaseItem)((BaseItem)item).Clone();
            newItem.ItemId = copyItemId;
            newItem.ParentItemId = parentCopyItemId;
            m_Items.Add(newItem);

            // GetPropertiesList returns null while the cache is inactive, so no properties are
            // copied then. The foreach casts each record to PropertiesItemData and throws for any
            // other implementation.
            List<IPropertiesItemData> listProps =  GetPropertiesList(originalId);
            if (listProps != null)
            {
                foreach (PropertiesItemData prop in listProps)
                {
                    PropertiesItemData newProp = (PropertiesItemData)prop.Clone();
                    newProp.ItemId = copyItemId;
                    m_Properties.Add(newProp);
                }
            }

            // PropertiesUsageGet does not check IsActive, so usages are copied in either state.
            List<IPropertiesItemUsage> listUsg = PropertiesUsageGet(originalId);
            if (listUsg != null)
            {
                foreach (PropertiesItemUsage usg in listUsg)
                {
                    PropertiesItemUsage newUsg = (PropertiesItemUsage)usg.Clone();
                    newUsg.ItemId = copyItemId;
                    m_PropertiesUsage.Add(newUsg);
                }
            }

            // Only one role record is copied, the first whose ItemId matches. The lookup returns
            // null while inactive, so no role record is copied then.
            IBaseItemRoleAssignments roles = BaseItemRolesGet(originalId);
            if (roles != null)
            {
                BaseItemRoleAssignments newRoleItem = (BaseItemRoleAssignments)((BaseItemRoleAssignments)roles).Clone();
                newRoleItem.ItemId = copyItemId;
                m_BaseItemRoles.Add(newRoleItem);
            }
        }

        #endregion

        #region Get & Set Cache Items

        /// <summary>
        /// Compares ExternalId by string equality with the Guid's default lowercase hyphenated
        /// form, so an ExternalId stored in upper case or with braces does not match. Does not
        /// check IsActive.
        /// </summary>
        public List<IBaseItem> SearchFavoritesItem(Guid itemId)
        {
            return m_Items.FindAll(cp => cp.ExternalId == itemId.ToString());
        }


        /// <summary>
        /// Returns the first role record for the item, or null when none exists or the cache is
        /// inactive.
        /// </summary>
        public IBaseItemRoleAssignments BaseItemRolesGet(Guid itemId)
        {
            if (!m_IsActive)
                return null;

            return m_BaseItemRoles.Find(cp => cp.ItemId == itemId);
        }

        public List<IBaseItemRoleAssignments> BaseItemRolesGetByList(List<Guid> ids)
        {
            if (!m_IsActive)
                return null;

            // Each cached record is tested with List.Contains, so the cost grows with the number
            // of records times the number of ids.
            return m_BaseItemRoles.FindAll(cp => ids.Contains(cp.ItemId));
        }


        /// <summary>
        /// Replaces role records one at a time by ItemId: any existing record for the same item is
        /// removed before the new one is appended. If the list holds two records for one item, the
        /// later one wins. A null list does nothing.
        /// </summary>
        public void BaseItemRolesSet(List<IBaseItemRoleAssignments> list)
        {
            if (!m_IsActive)
                return;

            if (list == null)
                list = new List<IBaseItemRoleAssignments>();

            foreach (IBaseItemRoleAssignments item in list)
            {
                IBaseItemRoleAssignments existing = m_BaseItemRoles.Find(cp => cp.ItemId == item.ItemId);

                if (existing != null)
                    m_BaseItemRoles.Remove(existing);

                m_BaseItemRoles.Add(item);
            }
        }

        /// <summary>
        /// Removes a single role id from the item's record. The record stays even when its RoleIds
        /// become empty, and List.Remove drops only the first occurrence.
        /// </summary>
        public void BaseItemRolesRemove(Guid itemId, Guid nodeRoleId)
        {
            if (!m_IsActive)
                return;

            IBaseItemRoleAssignments baseRole = m_BaseItemRoles.Find(cp => cp.ItemId == itemId);
            if (baseRole != null && baseRole.RoleIds.Contains(nodeRoleId))
            {
                baseRole.RoleIds.Remove(nodeRoleId);
            }
        }
        /// <summary>
        /// Drops every role record for the item, not just the first.
        /// </summary>
        public void BaseItemRolesRemove(Guid itemId)
        {
            if (!m_IsActive)
                return;

            m_BaseItemRoles.RemoveAll(cp => cp.ItemId == itemId);
            
        }
        /// <summary>
        /// Adds a role to the item's record, creating the record if it is missing. An existing role
        /// id is removed and appended again, so it appears once, at the end: with RoleIds [A, B],
        /// setting A gives [B, A].
        /// </summary>
        public void BaseItemRolesSet(Guid itemId, Guid  nodeRoleId)
        {
            if (!m_IsActive)
                return;

            IBaseItemRoleAssignments baseRole = m_BaseItemRoles.Find(cp => cp.ItemId == itemId);
            if (baseRole != null)
            {
                if (baseRole.RoleIds.Contains(nodeRoleId))
                    baseRole.RoleIds.Remove(nodeRoleId);

                baseRole.RoleIds.Add(nodeRoleId);
            }
            else
            {
                BaseItemRoleAssignments role = new BaseItemRoleAssignments();
                role.ItemId = itemId;
                role.RoleIds = new List<Guid>();
                role.RoleIds.Add(nodeRoleId);
                m_BaseItemRoles.Add(role);
            }
        }


        /// <summary>
        /// Returns the item with the given id
        /// </summary>
        /// <returns>IBaseItem</returns>
        public IBaseItem BaseItemGet(Guid itemId)
        {
            if (!m_IsActive)
                return null;

            return m_Items.Find(cp => cp.ItemId == itemId);
        }

        public List<IBaseItem> BaseItemGetAll()
        {
            // Returns the live list, not a copy, and ignores IsActive; changes made through it
            // change the cache.
            return m_Items;
        }

        /// <summary>
        /// Returns all child objects of an item, in DB terms a node
        /// e.g. All Folders in a folder
        /// </summary>
        /// <param name="parentItemId">ParentItemId</param>
        /// <returns>List of IBaseItem</returns>
        public List<IBaseItem> BaseItemGetChilds(Guid parentItemId, Guid userId)
        {
            if (!m_IsActive)
                return null;

            if (parentItemId.Equals(Guid.Empty))
                return m_Items.FindAll(cp => cp.ParentItemId.Equals(parentItemId) && !cp.ItemId.Equals(ID_DEFAULT_CONNECTION) &&
                    (cp.UserId.Equals(Guid.Empty) || cp.UserId.Equals(userId)));
            else
                return m_Items.FindAll(cp => cp.ParentItemId.Equals(parentItemId) && (cp.UserId.Equals(Guid.Empty) || cp.UserId.Equals(userId)));
        }

        /// <summary>
        /// Returns all items that are in a list of Guids
        /// </summary>
        public List<IBaseItem> BaseItemGetByList(List<Guid> ids)
        {
            if (!m_IsActive)
                return null;

            return m_Items.FindAll(cp => ids.Contains(cp.ItemId));
        }


        public List<IBaseItem> GetItemsFromType(Guid nodeTypeId, Guid userId)
        {
            if (!m_IsActive)
                return null;

            // Uses the same visibility rule as BaseItemGetChilds: items with an empty UserId are
            // visible to all users.
            return m_Items.FindAll(cp => cp.NodeTypeId == nodeTypeId && (cp.UserId == Guid.Empty || cp.UserId == userId));
        }

        /// <summary>
        /// Appends the list as given, without replacing items that share an ItemId; BaseItemSet is
        /// the member that replaces a single item.
        /// </summary>
        public void SetBaseItems(List<IBaseItem> list)
        {
            if (list == null || !m_IsActive)
                return;
            m_Items.AddRange (list);
        }


        /// <summary>
        /// Removes an item from cache,
        /// </summary>
        public void BaseItemRemove(Guid itemId)
        {
            if (!m_IsActive)
                return;
            // Removes only the first item with the id.
            IBaseItem exist = m_Items.Find(cp => cp.ItemId == itemId);
            if (exist != null)
            {
                m_Items.Remove(exist);
            }
        }

        /// <summary>
        /// Sets an item in cache,
        /// deletes an existing item if needed
        /// </summary>
        /// <param name="item">IBaseItem</param>
        public void BaseItemSet(IBaseItem item)
        {
            // Replaces by ItemId: the first cached item with the same id is removed and the new
            // object appended, so the entry moves to the end of the list.
            if (item == null || !m_IsActive)
                return;
            
            IBaseItem exist = m_Items.Find (cp => cp.ItemId == item.ItemId);
            if (exist != null)
            {
                m_Items.Remove(exist);
            }
            m_Items.Add(item);
        }

        #endregion



        #region PropertiesItemData


        /// <summary>
        /// Bulk lookup: each record is tested with Contains against ids. Returns null while
        /// inactive.
        /// </summary>
        public List<IPropertiesItemUsage> GetPropertiesUsageList(List<Guid> ids)
        {
            if (!m_IsActive)
                return null;

            return m_PropertiesUsage.FindAll(cp => ids.Contains(cp.ItemId));
        }


        public List<IPropertiesItemData> GetPropertiesList(List<Guid> ids)
        {
            if (!m_IsActive)
                return null;

            return m_Properties.FindAll(cp => ids.Contains(cp.ItemId));
        }

        /// <summary>
        /// Both raw accessors return the live lists and do not check IsActive.
        /// </summary>
        public List<IPropertiesItemData> PropertiesGetAll()
        {
            return m_Properties;
        }
        public List<IPropertiesItemUsage> PropertiesUsageGetAll()
        {
            return m_PropertiesUsage;
        }


        /// <summary>
        /// Returns every property record for the item, across all users and property ids; returns
        /// null while inactive.
        /// </summary>
        public List<IPropertiesItemData> GetPropertiesList(Guid itemId)
        {
            if (!m_IsActive)
                return null;

            return m_Properties.FindAll(cp => cp.ItemId == itemId);
        }

        /// <summary>
        /// Appends without removing records that share the same key. Repeated calls can therefore
        /// leave duplicates, which PropertiesRemove later removes together.
        /// </summary>
        public void SetProperties(List<IPropertiesItemData> properties)
        {
            if (!m_IsActive)
                return;
            
            if (properties == null)
                return;
            
            m_Properties.AddRange(properties);
        }
        /// <summary>
        /// Replaces the record for the item, property id and user. All matches are removed, then a
        /// new PropertiesItemData holding the four copied fields is stored, so the caller's object
        /// itself is not kept. props must not be null.
        /// </summary>
        public void PropertiesSet(IPropertiesItemData props)
        {
            if (!m_IsActive)
                return;
            PropertiesRemove(props);

            PropertiesItemData newProp = new PropertiesItemData();
            newProp.ItemId = props.ItemId;
            newProp.UserId = props.UserId;
            newProp.PropertiesId = props.PropertiesId;
            newProp.XmlData = props.XmlData;

            m_Properties.Add(newProp);
        }

        public void PropertiesRemove(IPropertiesItemData props)
        {
            if (!m_IsActive)
                return;
            // Matches are gathered into a separate list before removal, since removing from
            // m_Properties while enumerating it would throw.
            List<IPropertiesItemData> exist = m_Properties.FindAll(cp => cp.ItemId == props.ItemId && cp.PropertiesId == props.PropertiesId && cp.UserId == props.UserId);
            foreach (IPropertiesItemData cp in exist)
                m_Properties.Remove(cp);
        }
        public void PropertiesRemove(Guid itemId)
        {
            if (!m_IsActive)
                return;
            List<IPropertiesItemData> exist = m_Properties.FindAll(cp => cp.ItemId == itemId);
            foreach (IPropertiesItemData cp in exist)
                m_Properties.Remove(cp);
        }




        #endregion


        #region PropertiesItemUsage

        /// <summary>
        /// Same filter as PropertiesUsageGet(Guid), but answers null while inactive.
        /// </summary>
        public List<IPropertiesItemUsage> GetPropertiesUsageList(Guid itemId)
        {
            if (!m_IsActive)
                return null;

            return m_PropertiesUsage.FindAll(cp => cp.ItemId == itemId);
        }


        /// <summary>
        /// Unlike GetPropertiesUsageList, these two lookups ignore IsActive; ItemCopy uses this
        /// one.
        /// </summary>
        public List<IPropertiesItemUsage> PropertiesUsageGet(Guid itemId)
        {
            return m_PropertiesUsage.FindAll(cp => cp.ItemId == itemId);
        }

        public IPropertiesItemUsage PropertiesUsageGet(Guid itemId, Guid propertiesId)
        {
            return m_PropertiesUsage.Find(cp => cp.ItemId == itemId && cp.PropertiesId == propertiesId);
        }


        /// <summary>
        /// Appends without an IsActive check and without replacing usages that share ItemId and
        /// PropertiesId.
        /// </summary>
        public void PropertiesUsageSetList(List<IPropertiesItemUsage> usages)
        {

            if (usages == null)
                return;

            m_PropertiesUsage.AddRange(usages);
        }


        /// <summary>
        /// Replaces the usage for the item and property id. Unlike PropertiesSet, the caller's
        /// object itself is stored, so later changes to it show in the cache.
        /// </summary>
        public void PropertiesUsageSet(IPropertiesItemUsage props)
        {
            if (!m_IsActive)
                return;
            PropertiesUsageRemove(props);

            m_PropertiesUsage.Add(props);
        }
        public void PropertiesUsageRemove(IPropertiesItemUsage props)
        {
            if (!m_IsActive)
                return;
            // Keyed on ItemId and PropertiesId only. Only the first match is removed, so
            // duplicates added through PropertiesUsageSetList remain.
            IPropertiesItemUsage exist = m_PropertiesUsage.Find(cp => cp.ItemId == props.ItemId && cp.PropertiesId == props.PropertiesId);
            if (exist != null)
                m_PropertiesUsage.Remove(exist);
        }
        public void PropertiesUsageRemove(Guid itemId)
        {
            if (!m_IsActive)
                return;
            List<IPropertiesItemUsage> exist = m_PropertiesUsage.FindAll(cp => cp.ItemId == itemId);
            foreach (IPropertiesItemUsage cp in exist)
                m_PropertiesUsage.Remove(cp);

        }

        #endregion

        #region ConsoleUsers

        /// <summary>
        /// Returns the live list. Returns null while inactive, or after ConsoleUserSetList was
        /// given null.
        /// </summary>
        public List<ConsoleUser> ConsoleUserGetAll()
        {
            if (!m_IsActive)
                return null;
            return m_ConsoleUsers;
        }

        public void ConsoleUserDelete(Guid userId)
        {
            if (!m_IsActive)
                return;

            // Removes the first user with the id.
            ConsoleUser exist = m_ConsoleUsers.Find(cp => cp.Id == userId);

            if (exist != null)
                m_ConsoleUsers.Remove(exist);
        }

        /// <summary>
        /// The old list, unless it is the one passed in, is cleared before it is replaced. Anyone still holding the list returned by
        /// ConsoleUserGetAll will see it empty. Passing null leaves the cache with a null list.
        /// </summary>
        public void ConsoleUserSetList(List<ConsoleUser> users)
        {
            if (m_ConsoleUsers != null && m_ConsoleUsers != users)
                m_ConsoleUsers.Clear();

            m_ConsoleUsers = users;
        }

        #endregion

        #region Security

        public List<SecurityGroup> SecurityGroupGetAll()
        {
            if (!m_IsActive)
                return null;

            return m_SecurityGroups;
        }
        public SecurityGroup SecurityGroupGet(Guid groupId)
        {
            if (!m_IsActive)
                return null;
            return m_SecurityGroups.Find(cp => cp.GroupId == groupId);
        }

        /// <summary>
        /// Behaves like ConsoleUserSetList: the old list is cleared unless it is the same object,
        /// and null is stored as given. No IsActive check.
        /// </summary>
        public void SecurityGroupSetList(List<SecurityGroup> groups)
        {
            if (m_SecurityGroups != null && m_SecurityGroups != groups)
                m_SecurityGroups.Clear();
            m_SecurityGroups = groups;
        }

        /// <summary>
        /// Removes the group and also every assignment that refers to its GroupId, so the group's
        /// assignments leave the cache with it. Runs regardless of IsActive.
        /// </summary>
        public void SecurityGroupRemove(Guid groupId)
        {
            SecurityGroup exist = m_SecurityGroups.Find(cp => cp.GroupId == groupId);
            if (exist != null)
                m_SecurityGroups.Remove(exist);


            List<SecurityGroupAssignments> items = m_SecurityGroupAssignments.FindAll(cp => cp.GroupId == groupId);
            if (items != null)
            {
                foreach (SecurityGroupAssignments item in items)
                    m_SecurityGroupAssignments.Remove(item);
            }

        }

        /// <summary>
        /// Replaces the group that has the same GroupId with the given object, moving the entry to
        /// the end of the list; group must not be null.
        /// </summary>
        public void SecurityGroupSet(SecurityGroup group)
        {
            SecurityGroup exist = m_SecurityGroups.Find(cp => cp.GroupId == group.GroupId);
            if (exist != null)
                m_SecurityGroups.Remove(exist);
            m_SecurityGroups.Add(group);


        }
        /// <summary>
        /// Adds or replaces a user entry, matched by Id, inside a cached group. Does nothing when
        /// the group is not cached, and creates a missing GroupUsers list first.
        /// </summary>
        public void SecurityGroupUsersSet(SecurityGroupUsers groupUsers)
        {
            SecurityGroup exist = m_SecurityGroups.Find(cp => cp.GroupId == groupUsers.GroupId);
            if (exist == null)
                return;

            if (exist.GroupUsers == null)
                exist.GroupUsers = new List<SecurityGroupUsers>();


            SecurityGroupUsers existUser = exist.GroupUsers.Find(cp2 => cp2.Id == groupUsers.Id);

            if (existUser != null)
                exist.GroupUsers.Remove(existUser);

            exist.GroupUsers.Add(groupUsers);


        }
        /// <summary>
        /// Removes the user entry with the same Id from its group. The group must be cached and
        /// have a GroupUsers list.
        /// </summary>
        public void SecurityGroupUsersRemove(SecurityGroupUsers groupUsers)
        {
            SecurityGroup exist = m_SecurityGroups.Find(cp => cp.GroupId == groupUsers.GroupId);
            SecurityGroupUsers existUser = exist.GroupUsers.Find(cp2 => cp2.Id == groupUsers.Id);

            if (existUser != null)
                exist.GroupUsers.Remove(existUser);
            
            
            return;
        }


        /// <summary>
        /// Returns the live SecurityIdents list of the assignment, so edits to it change the cache.
        /// When no assignment exists, a new empty list is returned and edits to it are not kept.
        /// </summary>
        public List<string> SecurityAssignmentsGroupItemGet(Guid groupId, Guid itemId)
        {
            SecurityGroupAssignments groupAssignments = m_SecurityGroupAssignments.Find(cp => cp.ItemId == itemId && cp.GroupId == groupId);
            if (groupAssignments != null)
                return groupAssignments.SecurityIdents;
            else
                return new List<string>();
        }


        /// <summary>
        /// Returns all assignments for the item. There is at most one per group when they come
        /// through SecurityAssignmentsGroupItemSetList.
        /// </summary>
        public List<SecurityGroupAssignments> SecurityAssignmentsItemGet(Guid itemId)
        {
            return m_SecurityGroupAssignments.FindAll(cp => cp.ItemId == itemId);
        }

        
        public void SecurityAssignmentsGroupItemSetList(SecurityGroupAssignments assignments)
        {
            SecurityGroupAssignments exist = m_SecurityGroupAssignments.Find(cp => cp.ItemId == assignments.ItemId && cp.GroupId == assignments.GroupId);
            if (exist != null)
                m_SecurityGroupAssignments.Remove(exist);
            if (assignments.SecurityIdents != null && assignments.SecurityIdents.Count > 0)
                m_SecurityGroupAssignments.Add(assignments);

        }

        /// <summary>
        /// Appends without replacing existing pairs; a null list makes AddRange throw
        /// ArgumentNullException.
        /// </summary>
        public void SecurityAssignmentsAddList(List<SecurityGroupAssignments> assignments)
        {
            m_SecurityGroupAssignments.AddRange(assignments);
        }


        /// <summary>
        /// Removes the item's assignments for every group.
        /// </summary>
        public void SecurityAssignmentsGroupItemRemoveAll(Guid itemId)
        {
            List<SecurityGroupAssignments> existing = m_SecurityGroupAssignments.FindAll(cp => cp.ItemId == itemId);
            if (existing != null)
            {
                foreach (SecurityGroupAssignments item in existing)
                    m_SecurityGroupAssignments.Remove(item);
            }
        }

        public void SecurityAssignmentsGroupItemRemove(Guid groupId, Guid itemId)
        {
            SecurityGroupAssignments exist = m_SecurityGroupAssignments.Find(cp => cp.ItemId == itemId && cp.GroupId == groupId);
            if (exist != null)
                m_SecurityGroupAssignments.Remove(exist);
        }

        #endregion



        #region Import and Export
        /// <summary>
        /// Builds the export by copying each cached list into XmlDataStruct's own lists.
        /// Interface-typed lists go through ExportHelper, and the concrete ones are added directly.
        /// Ignores IsActive. A null console user or security group list makes AddRange throw here.
        /// </summary>
        public XmlDataStruct ExportDataFromCacheInXml()
        {
            XmlDataStruct result = new XmlDataStruct();
            result.Logs.AddRange(m_Logs);
            result.BaseItems.AddRange(ExportHelper.ConvertIBaseItemList (m_Items));
            result.Properties.AddRange(ExportHelper.ConvertIPropertiesItemDataList(m_Properties));
            result.PropertiesUsage.AddRange(ExportHelper.ConvertIPropertiesItemUsageList(m_PropertiesUsage));
            result.Roles.AddRange(ExportHelper.ConvertIBaseItemRoleAssignmentsList(m_BaseItemRoles));
            result.SecurityGroups.AddRange( m_SecurityGroups);
            result.SecurityGroupAssignments.AddRange(m_SecurityGroupAssignments);
            result.ConsoleUsers.AddRange(m_ConsoleUsers);

            try
            {
                // Any failure while fetching the current user's groups is swallowed, and the
                // export is returned with AssignedGroups left unchanged.
                result.AssignedGroups = DesktopAccessor.DesktopInterface.GetAssignedGroupsForCurrentUser();
            }
            catch (Exception)
            { }

            return result;
        }

        #endregion
    }
}
