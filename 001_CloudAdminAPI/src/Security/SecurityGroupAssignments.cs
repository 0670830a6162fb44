/*
 * Serializable assignment of security identifiers to a group on an item, with value equality and a
 * clone that copies the identifier list.
 */
using System;
using System.Collections.Generic;

namespace CloudAdminAPI.Security {
	[Serializable]
	public class SecurityGroupAssignments : ICloneable {
		public Guid ItemId;
		public Guid GroupId;
		public string GroupName;
		public List<string> SecurityIdents;

		public override bool Equals(object obj) {
			if (obj is SecurityGroupAssignments == false) {
				return false;
			}

			SecurityGroupAssignments x = (SecurityGroupAssignments)obj;

			// ItemId and GroupId must match first; GroupName is never compared.
			if (x.ItemId == this.ItemId && x.GroupId == this.GroupId) {
				if (x.SecurityIdents == null && this.SecurityIdents == null) {
					return true;
				} else
					if (x.SecurityIdents != null && this.SecurityIdents == null) {
						return false;
					} else
						if (x.SecurityIdents == null && this.SecurityIdents != null) {
							return false;
						} else
							if (x.SecurityIdents.Count != this.SecurityIdents.Count) {
								return false;
							}

				// Lists of equal length match when every identifier in the other list is found in
				// this one, regardless of order.
				foreach (string sec in x.SecurityIdents) {
					if (this.SecurityIdents.Contains(sec) == false) {
						return false;
					}
				}

				return true;
			}

			return false;
		}

		public override int GetHashCode() {
			return this.ItemId.GetHashCode();
		}

		#region ICloneable Members

		public object Clone() {
			SecurityGroupAssignments r = (SecurityGroupAssignments)this.MemberwiseClone();

			if (this.SecurityIdents != null) {
				// The identifiers are copied into a new list, so changes to the clone's list do
				// not reach the original; a null list stays null.
				r.SecurityIdents = new List<string>();
				foreach (string s in this.SecurityIdents) {
					r.SecurityIdents.Add(s);
				}
			}
			return r;
		}
		#endregion
	}
}
