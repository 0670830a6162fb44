/*
 * Holds a process-wide map from a Guid key to a Guid list. SetBaseItemRoles stores or replaces the
 * list that GetBaseItemRoleCategories returns for that same key.
 */
using System;
using System.Collections.Generic;

namespace CloudAdminAPI.Access
{
    public class BaseItemRolesAccessor
    {
        private static Dictionary<Guid, List<Guid>> m_BaseItemRoleCategories = new Dictionary<Guid, List<Guid>>();

        public static List<Guid> GetBaseItemRoleCategories(Guid categoryId)
        {
            // Throws KeyNotFoundException if the key was never set.
            return m_BaseItemRoleCategories[categoryId];
        }

        public static void SetBaseItemRoles(Guid itemId, List<Guid> itemCategoryRoles)
        {
            if (m_BaseItemRoleCategories.ContainsKey(itemId))
                m_BaseItemRoleCategories[itemId] = itemCategoryRoles;
            else
                m_BaseItemRoleCategories.Add(itemId, itemCategoryRoles);
        }
    }
}
