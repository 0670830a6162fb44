/*
 * Holds the contents of a licence as a plain data object. The constructor fixes company, version,
 * creation and expiry data, which are exposed through read-only properties. Customer ids, product
 * type, maintenance periods, cloud user counts and the remote-desktop flag can still be set
 * afterwards. The only derived value is IsTimeBombed, computed from the expiry date and the day
 * count.
 */
using System.Collections.Generic;
using System;

namespace CommonHelper.License
{
    public class LicenseClass
    {
        /// <summary>
        /// plugInDlls is stored by reference, so later changes to the caller's list show through
        /// PlugInDlls.
        /// </summary>
        public LicenseClass(string company, string comment, string version, DateTime created, string createdBy, ProductType productType, string[] allowedHosts, int expireDays, DateTime expireDate, bool eval, List<string> plugInDlls)
        {
            m_Company = company;
            m_Comment = comment;
            m_Version = version;
            m_Created = created;
            m_CreatedBy = createdBy;
            m_ProductType = productType;
            m_ExpireDays = expireDays;
            m_ExpireDate = expireDate;
            m_EvalLicense = eval;
            m_PlugInDlls = plugInDlls;
        }

        public string Company
        {
            get { return m_Company; }
        }

        public string Comment
        {
            get { return m_Comment; }
        }

        public string Version
        {
            get { return m_Version; }
        }

        public DateTime Created
        {
            get { return m_Created; }
        }

        public string CreatedBy
        {
            get { return m_CreatedBy; }
        }

        /// <summary>
        /// Unlike the other constructor arguments, the product type can be replaced after
        /// construction. The Enterprise field default never survives, because the constructor
        /// always overwrites it.
        /// </summary>
        public ProductType ProdLicType
        {
            get { return m_ProductType; }
            set { m_ProductType = value; }
        }

        public int ExpireDays
        {
            get { return m_ExpireDays; }
        }

        public DateTime ExpireDate
        {
            get { return m_ExpireDate; }
        }

        public bool EvalLicense
        {
            get { return m_EvalLicense; }
        }

        public List<string> PlugInDlls
        {
            get { return m_PlugInDlls; }
        }

        public string vCustomerId
        {
            get { return m_vCustomerId; }
            set { m_vCustomerId = value; }
        }

        public string wCustomerId
        {
            get { return m_wCustomerId; }
            set { m_wCustomerId = value; }
        }

        public DateTime MaintenanceStart
        {
            get { return m_MaintenanceStart; }
            set { m_MaintenanceStart = value; }
        }
        public DateTime MaintenanceEnd
        {
            get { return m_MaintenanceEnd; }
            set { m_MaintenanceEnd = value; }
        }
        /// <summary>
        /// The licence counts as time-limited unless ExpireDate is DateTime.MaxValue and ExpireDays
        /// is int.MaxValue at the same time. For example, ExpireDays 30 with ExpireDate
        /// DateTime.MaxValue returns true.
        /// </summary>
        public bool IsTimeBombed
        {
            get
            {
                if ((m_ExpireDate != DateTime.MaxValue) || (m_ExpireDays != int.MaxValue))
                {
                    return true;
                }
                return false;
            }
        }

        // Users and maintenance dates of the cloud components, as the licence file names them.
        public int CloudShaperUsers { get; set; }
        public DateTime CloudShaperMaintenanceStart { get; set; }
        public DateTime CloudShaperMaintenanceEnd { get; set; }
        public int CloudRobotUsers { get; set; }
        public DateTime CloudRobotMaintenanceStart { get; set; }
        public DateTime CloudRobotMaintenanceEnd { get; set; }
        public int CloudCockpitUsers { get; set; }
        public DateTime CloudCockpitMaintenanceStart { get; set; }
        public DateTime CloudCockpitMaintenanceEnd { get; set; }
        /// <summary>
        /// Unlike the three cloud components above, admin users have no maintenance dates.
        /// </summary>
        public int CloudAdminUsers { get; set; }

        public bool IsValidRemoteDesktop
        {
            set { m_IsValidRemoteDesktop = value; }
            get { return m_IsValidRemoteDesktop; }
        }

        private string m_Company;
        private string m_Comment;
        private string m_Version;
        private DateTime m_Created;
        private string m_CreatedBy;
        /// <summary>
        /// Both customer ids start as empty strings rather than null until a setter replaces them.
        /// </summary>
        private string m_vCustomerId = string.Empty;
        private string m_wCustomerId = string.Empty;
        private int m_ExpireDays;
        private DateTime m_ExpireDate;
        private bool m_EvalLicense;
        private List<string> m_PlugInDlls;
        /// <summary>
        /// The maintenance dates stay at default(DateTime) unless they are set.
        /// </summary>
        private DateTime m_MaintenanceStart;
        private DateTime m_MaintenanceEnd;
        private ProductType m_ProductType = ProductType.Enterprise;
        /// <summary>
        /// Remote desktop use counts as valid until it is explicitly set to false.
        /// </summary>
        private bool m_IsValidRemoteDesktop = true;

    }

}
