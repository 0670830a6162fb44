/*
 * Collects directory group memberships and provides a comparer for sorting by a property.
 * GetRecursivGroupCollection expands a set of groups level by level through their memberOf
 * attribute, optionally asking a caller-supplied delegate before querying the DirProvider.
 * GetNestedGroupsHashTable reads memberOf for every group in one search, and GetShortNames
 * converts group paths with HelperUser.GetGroupNameNT. PropertyComparer orders objects by one
 * PropertyDescriptor value, using the default comparer for that property's type.
 */
using System;
using System.Collections.Specialized;
using System.Collections;
using System.Collections.Generic;
using CommonHelper.Directory;
using System.Windows.Forms;
using CommonHelper.Data;
using System.ComponentModel;

namespace CommonHelper.Helper
{
    public class DirectoryHelper
    {
        /// <summary>
        /// Breadth-first expansion: each call reads memberOf for the groups found at the previous
        /// level, adds the unseen ones to alreadyHaveGroups and recurses with only those. A group
        /// is therefore never queried twice, and membership cycles end. With depth 2 and A in B, B
        /// in C, C in D, {A} adds B, then C, and depth reaches 0 before D. alreadyHaveGroups is
        /// modified in place and returned.
        /// </summary>
        public static StringCollection GetRecursivGroupCollection(
            DirProvider dirProvider, 
            StringCollection toSearchGroups, 
            StringCollection alreadyHaveGroups, 
            int depth,
            DelegateGroupHandling groupDelegate,
            int nestedCacheTime)
        {

            // A negative depth never reaches 0 here, so expansion then stops only when a level
            // finds no new group.
            if (depth == 0)
            {
                return alreadyHaveGroups;
            }

            var resultGroups = new StringCollection();
            
            foreach (string group in toSearchGroups)
            {
                StringCollection nestedCollection = null;
                // The delegate is first called with true and no collection; a non-null answer is
                // used instead of a directory lookup.
                if (groupDelegate != null)
                {
                    nestedCollection = groupDelegate(true, group, null, nestedCacheTime);
                }

                if (nestedCollection == null)
                {
                    if (dirProvider.SetDirObject(group))
                    {
                        nestedCollection = dirProvider.GetStringCollectionForObject("memberOf");
                        // After a directory read, the delegate is called with false and the
                        // fetched collection, along with the same cache time.
                        if (groupDelegate != null)
                        {
                            groupDelegate(false, group, nestedCollection, nestedCacheTime);
                        }
                    }
                    else
                    {
                        // A group that can't be bound contributes no parent groups and doesn't
                        // stop the expansion.
                        nestedCollection = new StringCollection();
                    }
                }

                foreach (string nestedGroup in nestedCollection)
                {
                    // StringCollection.Contains compares exactly and case-sensitively, so the same
                    // group path in different casing counts as a new group.
                    if (!alreadyHaveGroups.Contains(nestedGroup) && !resultGroups.Contains(nestedGroup))
                    {
                        resultGroups.Add(nestedGroup);
                    }
                }
            }

            if (resultGroups.Count > 0)
            {
                foreach (string resGrp in resultGroups)
                {
                    alreadyHaveGroups.Add(resGrp);    
                }

                return GetRecursivGroupCollection(
                    dirProvider, 
                    resultGroups, 
                    alreadyHaveGroups,
                    depth-1 ,
                    groupDelegate,
                    nestedCacheTime);
            }

            return alreadyHaveGroups;
        }
        /// <summary>
        /// Runs one search over all group objects and maps each group's uppercased path to its
        /// uppercased memberOf values; Hashtable.Add throws if two results share the same
        /// uppercased path.
        /// </summary>
        public static Hashtable GetNestedGroupsHashTable(DirProvider dir)
        {
            Hashtable htGroups = new Hashtable();

            string groupfilter = "(objectclass=group)";
            int max = dir.SearchDirObject(groupfilter, new string[] { "memberOf" });

            if (max > 0)
            {
                string grpPath;
                StringCollection memberOfs;

                do
                {
                    grpPath = dir.GetDirPathForSearchObject();
                    memberOfs = Helper.StringCollectionToUpper(dir.GetStringCollectionForSearchObject("memberOf"));
                    htGroups.Add(grpPath.ToUpper(), memberOfs);
                }
                while (dir.SetNextSearchObject());
            }
            
            return htGroups;
        }
        /// <summary>
        /// Keeps the input order and duplicates, converting each entry with
        /// HelperUser.GetGroupNameNT and uppercasing the result.
        /// </summary>
        public static StringCollection GetShortNames(StringCollection collGroups)
        {
            StringCollection SCShortList = new StringCollection();
            foreach (string group in collGroups)
            {
                SCShortList.Add(HelperUser.GetGroupNameNT(group).ToUpper());
            }

            return SCShortList;
        }
    }
    /// <summary>
    /// wrapper class for sorting PropertyDescriptors
    /// </summary>
    public class PropertyComparer<T> : IComparer<T>
    {
        /// <summary>
        /// The comparer we wrap around
        /// </summary>
        private readonly IComparer comparer;
        /// <summary>
        /// the propertyDescriptor to compare two objects by
        /// </summary>
        private PropertyDescriptor propertyDescriptor;
        /// <summary>
        /// the direction of the sort
        /// </summary>
        private int reverse;

        /// <summary>
        /// constructor of a PropertyComparer
        /// </summary>
        /// <param name="property">the property to compare by</param>
        /// <param name="direction">the sort direction</param>
        public PropertyComparer(PropertyDescriptor property, ListSortDirection direction)
        {
            propertyDescriptor = property;
            // Fetches Comparer<T>.Default for the property's type through reflection, so values
            // follow that type's default ordering; this comparer is built once here and is not
            // rebuilt when SetPropertyAndDirection swaps the descriptor.
            Type comparerForPropertyType = typeof(Comparer<>).MakeGenericType(property.PropertyType);
            comparer = (IComparer)comparerForPropertyType.InvokeMember("Default", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.GetProperty, null, null, null);
            SetListSortDirection(direction);
        }

        /// <summary>
        /// Compares the two objects as indicated by <code>propertyDescriptor</code>
        /// </summary>
        /// <param name="x">T object containg the property</param>
        /// <param name="y">T object containg the property</param>
        public int Compare(T x, T y)
        {
            // Multiplying by reverse flips the sign for descending order, so a result of -1
            // becomes 1.
            return reverse * comparer.Compare(propertyDescriptor.GetValue(x),
                                              propertyDescriptor.GetValue(y));
        }

        /// <summary>
        /// sets the PropertyDescriptor for comparison
        /// other comparisons will result in a runtime error.
        /// </summary>
        private void SetPropertyDescriptor(PropertyDescriptor descriptor)
        {
            propertyDescriptor = descriptor;
        }

        /// <summary>
        /// sets the sort direction
        /// </summary>
        /// <param name="direction">sort direction</param>
        private void SetListSortDirection(ListSortDirection direction)
        {
            reverse = direction == ListSortDirection.Ascending ? 1 : -1;
        }

        /// <summary>
        /// sets the property and sort direction for comparison
        /// other comparisons will result in a runtime error.
        /// </summary>
        public void SetPropertyAndDirection(PropertyDescriptor descriptor, ListSortDirection direction)
        {
            SetPropertyDescriptor(descriptor);
            SetListSortDirection(direction);
        }
    
    }
}
