using System;
using System.Collections.Generic;

namespace UpgradeHelper2012.OldClasses
{
    /// <summary>
    /// Pomocná trieda, ktorá slúži na porovnávanie zoznamov, resp. objektov,
    /// ktoré sú prítomné v štruktúre SecurityParams (pre účely detekcie zmeny pri
    /// zafixovaní zmien vo formulári SecurityDialog).
    /// </summary>
    public static class SecurityParamHelper
    {
        /// <summary>
        /// Porovná dva zadané zoznamy priradení (GroupAssignments)
        /// </summary>
        /// <param name="list1"></param>
        /// <param name="list2"></param>
        /// <returns></returns>
        public static bool Equals(List<SecurityGroupAssignments> list1, List<SecurityGroupAssignments> list2)
        {
            // Two null lists count as equal, and a single null makes them differ.
            if ((list1 == null) && (list2 == null))
                return true;
            if ((list1 == null) && (list2 != null))
                return false;
            if ((list1 != null) && (list2 == null))
                return false;
            if (list1.Count != list2.Count)
                return false;
            // The comparison depends on order, so the same assignments in a different order are
            // reported as a change.
            for (int i = 0; i < list1.Count; i++)
            {
                if (!list1[i].Equals(list2[i]))
                    return false;
            }
            return true;
        }
    }
}
