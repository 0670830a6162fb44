/*
 * Holds Id, ParentId, OrderNum and Type as plain properties with no checks. The ints default to 0
 * and Type defaults to an empty string, so a fresh instance returns no nulls, though the Type
 * setter stores null if given one.
 */
namespace UpgradeHelper2012.OldClasses
{
    using System;

    public class IndexTableParams
    {
        private int m_Id;
        private int m_OrderNum;
        private int m_ParentId;
        private string m_Type = string.Empty;

        public int Id
        {
            get
            {
                return this.m_Id;
            }
            set
            {
                this.m_Id = value;
            }
        }

        public int OrderNum
        {
            get
            {
                return this.m_OrderNum;
            }
            set
            {
                this.m_OrderNum = value;
            }
        }

        public int ParentId
        {
            get
            {
                return this.m_ParentId;
            }
            set
            {
                this.m_ParentId = value;
            }
        }

        /// <summary>
        /// Free text; nothing here checks it against a fixed set of values.
        /// </summary>
        public string Type
        {
            get
            {
                return this.m_Type;
            }
            set
            {
                this.m_Type = value;
            }
        }
    }
}
