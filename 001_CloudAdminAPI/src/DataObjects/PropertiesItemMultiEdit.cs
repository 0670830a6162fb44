/*
 * Holds a multi-edit properties entry: properties id, user, node role properties and a list of
 * tags. Equality uses UserId, PropertiesId and tag contents, while hashing uses only PropertiesId,
 * so equal entries hash alike. Clone copies shallowly, and the static Clone applies it to each
 * entry of a list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CloudAdminAPI.Interfaces;

namespace CloudAdminAPI.DataObjects
{
    [Serializable]
    public class PropertiesItemMultiEdit : IPropertiesItemMultiEdit, ICloneable
    {
        private Guid m_PropertiesId;
        private Guid m_UserId;
        private INodeRoleProperties m_NodeRole;
        private List<string> m_MultiEditTags;

        #region IPropertiesItem Members

        public Guid PropertiesId
        {
            get { return m_PropertiesId; }
            set { m_PropertiesId = value; }
        }

        public Guid UserId
        {
            get { return m_UserId; }
            set { m_UserId = value; }
        }

        public List<string> MultiEditTags
        {
            get { return m_MultiEditTags; }
            set { m_MultiEditTags = value; }
        }

        public INodeRoleProperties NodeRole
        {
            get { return m_NodeRole; }
            set { m_NodeRole = value; }
        }

        /// <summary>
        /// The clone shares the same MultiEditTags list and NodeRole object as the original, so
        /// changing the list through either one is seen by both.
        /// </summary>
        public object Clone()
        {
            return MemberwiseClone();
        }

        #endregion

        public override bool Equals(object obj)
        {
            if (!(obj is PropertiesItemMultiEdit))
                return false;
            var entry = (PropertiesItemMultiEdit)obj;
            if (UserId != entry.UserId || PropertiesId != entry.PropertiesId)
                return false;
            // Tag lists are compared by contents; two null tag lists are equal.
            if (MultiEditTags == null || entry.MultiEditTags == null)
                return MultiEditTags == entry.MultiEditTags;
            // SequenceEqual is order-sensitive, so the tag lists [a, b] and [b, a] differ.
            // NodeRole is never compared.
            return MultiEditTags.SequenceEqual(entry.MultiEditTags);
        }


        public static List<IPropertiesItemMultiEdit> Clone(List<IPropertiesItemMultiEdit> list)
        {
            var cloneList = new List<IPropertiesItemMultiEdit>();
            // A null list, or a null element in it, throws NullReferenceException.
            foreach (var item in list)
                cloneList.Add((IPropertiesItemMultiEdit) item.Clone());
            return cloneList;
        }

        public override int GetHashCode()
        {
            return m_PropertiesId.GetHashCode();
        }
    }
}
