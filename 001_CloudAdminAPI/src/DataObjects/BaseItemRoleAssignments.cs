/*
 * Serializable pairing of an item id with a list of role ids.
 */
using System;
using System.Collections.Generic;
using CloudAdminAPI.Interfaces;

namespace CloudAdminAPI.DataObjects {
	[Serializable]
	public class BaseItemRoleAssignments : ICloneable, IBaseItemRoleAssignments
	{
		 private Guid m_ItemId;
		 public Guid ItemId {
		  get {
		   return m_ItemId;
		  }
		  set {
		   m_ItemId = value;
		  }
		 }

		 private List<Guid> m_RoleIds;
		 public List<Guid> RoleIds {
		  get {
		   return m_RoleIds;
		  }
		  set {
		   m_RoleIds = value;
		  }
		}
		#region ICloneable Members
		/// <summary>
		/// MemberwiseClone copies the fields only, so the clone shares the same RoleIds list with
		/// the original.
		/// </summary>
		public object Clone() {
			return this.MemberwiseClone();
		}
		#endregion
	}
}
