/*
 * Serializable record of the property XML stored for one item, properties set and user, with value
 * equality and cloning.
 */
using System;
using System.Collections.Generic;
using CloudAdminAPI.Interfaces;

namespace CloudAdminAPI.DataObjects {
	[Serializable]
	public class PropertiesItemData : IPropertiesItemData, ICloneable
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

		 private Guid m_PropertiesId;
		 public Guid PropertiesId {
		  get {
		   return m_PropertiesId;
		  }
		  set {
		   m_PropertiesId = value;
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


		 private string m_XmlData;
		 public string XmlData {
		  get {
		   return m_XmlData;
		  }
		  set {
		   m_XmlData = value;
		  }
		 }

		#region ICloneable Members

		public object Clone() {
			return this.MemberwiseClone();
		}

		#endregion

		 public override bool Equals(object obj)
		 {
			 if (obj is PropertiesItemData == false)
			 {
				 return false;
			 }

			 PropertiesItemData x = (PropertiesItemData)obj;

			 if (!this.UserId.Equals(x.UserId) || !this.ItemId.Equals(x.ItemId) || !this.PropertiesId.Equals(x.PropertiesId))
			 {
				 return false;
			 }

			 // XmlData on this instance may be null; XmlData on the other instance may be
			 // null.
			 return string.Equals(this.XmlData, x.XmlData);
		 }

		#region ICloneable Members

		/// <summary>
		/// Clones each item through its own Clone, giving a new list of shallow copies; a null list
		/// throws from the foreach.
		/// </summary>
		public static List<IPropertiesItemData> Clone(List<IPropertiesItemData> list)
		{
			List<IPropertiesItemData> result = new List<IPropertiesItemData>();

			foreach (IPropertiesItemData item in list)
			{
				result.Add((IPropertiesItemData)item.Clone());
			}

			return result;
		}

		#endregion

		public override int GetHashCode()
		{
			// Hashing only ItemId stays consistent with Equals, since equal records always share
			// an ItemId.
			return m_ItemId.GetHashCode();
		}

		}
}
