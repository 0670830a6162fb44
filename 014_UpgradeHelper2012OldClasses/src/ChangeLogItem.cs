/*
 * Holds one change-log entry as plain properties with no checks or side effects.
 * LogsDb.GetAllChangeLogs builds one instance per reader row and sets most properties from columns
 * whose names partly differ from the property names, so renaming a property here leaves that
 * mapping unchanged while renaming a column there does not.
 */
namespace UpgradeHelper2012.OldClasses
{
    using System;

    public class ChangeLogItem
    {
        /// <summary>
        /// Backs the ActionType property despite its name; GetAllChangeLogs fills it from the
        /// ActionType column.
        /// </summary>
        private int m_ActionId;
        /// <summary>
        /// DataItemName and ExternalIdentifier start as empty strings, while Parameter, ResourceId,
        /// UserName and Workstation stay null until set.
        /// </summary>
        private string m_DataItemName = string.Empty;
        private int m_DataItemType;
        private string m_ExternalIdentifier = string.Empty;
        private int m_Id;
        private DateTime m_InsertDate;
        private string m_Parameter;
        private string m_ResourceId;
        private string m_UserName;
        private string m_Workstation;

        public int ActionType
        {
            get
            {
                return this.m_ActionId;
            }
            set
            {
                this.m_ActionId = value;
            }
        }

        /// <summary>
        /// GetAllChangeLogs assigns nothing here, so entries it loads keep 0.
        /// </summary>
        public int DataItemId { get; set; }

        public string DataItemName
        {
            get
            {
                return this.m_DataItemName;
            }
            set
            {
                this.m_DataItemName = value;
            }
        }

        public int DataItemType
        {
            get
            {
                return this.m_DataItemType;
            }
            set
            {
                this.m_DataItemType = value;
            }
        }

        /// <summary>
        /// GetAllChangeLogs fills this from the ExternalId column.
        /// </summary>
        public string ExternalIdentifier
        {
            get
            {
                return this.m_ExternalIdentifier;
            }
            set
            {
                this.m_ExternalIdentifier = value;
            }
        }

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

        /// <summary>
        /// Filled from the _InsertDate column; holds default(DateTime) until set.
        /// </summary>
        public DateTime InsertDate
        {
            get
            {
                return this.m_InsertDate;
            }
            set
            {
                this.m_InsertDate = value;
            }
        }

        /// <summary>
        /// Filled from the ModuleType column as a raw int with no range check.
        /// </summary>
        public int ModuleType { get; set; }

        public string Parameter
        {
            get
            {
                return this.m_Parameter;
            }
            set
            {
                this.m_Parameter = value;
            }
        }

        public string ResourceId
        {
            get
            {
                return this.m_ResourceId;
            }
            set
            {
                this.m_ResourceId = value;
            }
        }

        public string ResourceText
        {
            get
            {
                if (string.IsNullOrEmpty(this.m_ResourceId))
                {
                    return string.Empty;
                }
                return string.Empty;
            }
        }

        /// <summary>
        /// GetAllChangeLogs fills this from the ThemeType column.
        /// </summary>
        public int TopicType { get; set; }

        /// <summary>
        /// Backed by m_UserName and filled from the Username column.
        /// </summary>
        public string Username
        {
            get
            {
                return this.m_UserName;
            }
            set
            {
                this.m_UserName = value;
            }
        }

        public string Workstation
        {
            get
            {
                return this.m_Workstation;
            }
            set
            {
                this.m_Workstation = value;
            }
        }
    }
}
