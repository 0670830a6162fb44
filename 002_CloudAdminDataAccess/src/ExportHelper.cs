using System;
using System.Collections.Generic;
using CloudAdminAPI.Interfaces;
using CloudAdminAPI;
using CloudAdminAPI.DataObjects;

namespace CloudAdminDataAccess
{
    /// <summary>
    /// Tools used for exporting various data items
    /// </summary>
    public class ExportHelper
    {
        #region Convert Lists
        /// <summary>
        /// Copeis a list of IPropertiesItemUsage to PropertiesItemUsage
        /// </summary>
        /// <param name="items">IPropertiesItemUsage</param>
        /// <returns>PropertiesItemUsage</returns>
        public static List<PropertiesItemUsage> ConvertIPropertiesItemUsageList(List<IPropertiesItemUsage> items)
        {
            // Each item is cast, not copied, so the result holds the same objects. An item of any
            // other concrete type throws InvalidCastException, and a null list throws
            // NullReferenceException.
            List<PropertiesItemUsage> newitems = new List<PropertiesItemUsage>();
            foreach (IPropertiesItemUsage item in items)
                newitems.Add((PropertiesItemUsage)item);
            return newitems;
        }
        /// <summary>
        /// Copeis a list of IPropertiesItemData to PropertiesItemData
        /// </summary>
        /// <param name="items">IPropertiesItemData</param>
        /// <returns>PropertiesItemData</returns>
        public static List<PropertiesItemData> ConvertIPropertiesItemDataList(List<IPropertiesItemData> items)
        {
            // Same cast rule as above: shared instances, with an exception on a foreign type or a
            // null list.
            List<PropertiesItemData> newitems = new List<PropertiesItemData>();
            foreach (IPropertiesItemData item in items)
                newitems.Add((PropertiesItemData)item);
            return newitems;
        }
        /// <summary>
        /// Copeis a list of IBaseItemRoleAssignments to BaseItemRoleAssignments
        /// </summary>
        /// <param name="items">IBaseItemRoleAssignments</param>
        /// <returns>BaseItemRoleAssignments</returns>
        public static List<BaseItemRoleAssignments> ConvertIBaseItemRoleAssignmentsList(List<IBaseItemRoleAssignments> items)
        {
            List<BaseItemRoleAssignments> newitems = new List<BaseItemRoleAssignments>();
            // Unlike the other converters, a null list gives an empty result here.
            if (items != null)
            {
                foreach (IBaseItemRoleAssignments item in items)
                    newitems.Add((BaseItemRoleAssignments)item);
            }
            return newitems;
        }
        /// <summary>
        /// Copeis a list of IBaseItem to BaseItem
        /// </summary>
        /// <param name="items">IBaseItem</param>
        /// <returns>BaseItem</returns>
        public static List<BaseItem> ConvertIBaseItemList(List<IBaseItem> items)
        {
            List<BaseItem> newitems = new List<BaseItem>();
            // Same cast rule as above: shared instances, with an exception on a foreign type or a
            // null list.
            foreach (IBaseItem item in items)
                newitems.Add((BaseItem)item);
            return newitems;
        }
        #endregion
    }
}
