/*
 * Defines two serializable data holders. XmlDataStruct groups lists of items, properties, usage,
 * role assignments, logs, security groups, console users, group assignments and assigned group
 * ids. SettingsData pairs a version string, a scheme number and an encryption flag with a data
 * string.
 */
using System;
using System.Collections.Generic;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI;
using CloudAdminAPI.Interfaces;
using CloudAdminAPI.Security;

namespace CloudAdminDataAccess
{
    [Serializable()]
    public class XmlDataStruct
    {
        /// <summary>
        /// Every list starts empty, so a new instance can be filled or serialized without null
        /// checks.
        /// </summary>
        public List<BaseItem> BaseItems = new List<CloudAdminAPI.DataObjects.BaseItem>();
        public List<PropertiesItemData> Properties = new List<CloudAdminAPI.DataObjects.PropertiesItemData>();
        public List<PropertiesItemUsage> PropertiesUsage = new List<CloudAdminAPI.DataObjects.PropertiesItemUsage>();
        public List<BaseItemRoleAssignments> Roles = new List<CloudAdminAPI.DataObjects.BaseItemRoleAssignments>();
        public List<LogItem> Logs = new List<LogItem>();
        public List<SecurityGroup> SecurityGroups = new List<SecurityGroup>();
        public List<ConsoleUser> ConsoleUsers = new List<ConsoleUser>();
        public List<SecurityGroupAssignments> SecurityGroupAssignments = new List<SecurityGroupAssignments>();
        public List<Guid> AssignedGroups = new List<Guid>();
    }

    [Serializable()]
    public class SettingsData
    {
        public string Version = "8.0";
        public int SchemeVersion;
        public bool Encrypted;
        public string Data;
    }
}
