/*
 * Serializable record of how one properties set is used for an item and user, through a
 * PropertiesUsageTypes value, with value equality and cloning.
 */
using System;
using System.Collections.Generic;
using CloudAdminAPI.Interfaces;

namespace CloudAdminAPI.DataObjects {
	[Serializable]
	public class PropertiesItemUsage : IPropertiesItemUsage, ICloneable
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

		 private Guid m_UserId;
		 public Guid UserId {
		  get {
		   return m_UserId;
		  }
		  set {
		   m_UserId = value;
		  }
		 }

		 private Guid m_PropertiesId;
		 public Guid PropertiesId {
		  get {
		   return m_PropertiesId;
		  }
		  set {
		   m_PropertiesId = value;
		  }
		 }

		 private PropertiesUsageTypes m_UsageType;
		 public PropertiesUsageTypes UsageType {
		  get {
		   return m_UsageType;
		  }
		  set {
		   m_UsageType = value;
		  }
		 }

		#region ICloneable Members

		public object Clone() {
			return this.MemberwiseClone();
		}

		#endregion

		public override bool Equals(object obj)
		{
			if (obj is PropertiesItemUsage == false)
			{
				return false;
			}

			PropertiesItemUsage x = (PropertiesItemUsage)obj;

			// Equal only when the item, properties and user ids and the usage type all match.
			if (this.ItemId.Equals(x.ItemId) && this.PropertiesId.Equals(x.PropertiesId) && this.UsageType.Equals(x.UsageType) && this.UserId.Equals(x.UserId))
			{
				return true;
			}

			return false;
		}

		public override int GetHashCode()
		{
			// Only ItemId is hashed, which stays consistent with Equals because equal usages share
			// an ItemId. Usages of many properties on one item land in one hash bucket.
			return this.ItemId.GetHashCode();
		}

		#region ICloneable Members

		/// <summary>
		/// Returns a new list holding each item's own shallow Clone; a null list throws.
		/// </summary>
		public static List<IPropertiesItemUsage> Clone(List<IPropertiesItemUsage> list)
		{
			List<IPropertiesItemUsage> result = new List<IPropertiesItemUsage>();

			foreach (IPropertiesItemUsage item in list)
			{
				result.Add((IPropertiesItemUsage)item.Clone());
			}

			return result;
		}
		#endregion
	}
}
