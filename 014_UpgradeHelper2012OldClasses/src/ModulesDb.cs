/*
 * Reads and writes module schema version records through IDbProvider, with ModuleVersion as the
 * record type. Each method sets a named command, adds its parameters, executes it, reads any rows
 * and then closes the provider's connection. Registering an update prefixes the stored version
 * with "Update:".
 */
using System;
using System.Collections.Generic;
using System.Data;

namespace UpgradeHelper2012.OldClasses
{
    public class ModuleVersion
    {
        private ModuleTypes m_ModuleType;
        private string m_Version;
        private ModuleStatus m_Status;

        public enum ModuleStatus
        {
            UpToDate,
            NeedUpdate,
            NeedCreate,
            NoCheck,
            UpdateNotSupported
        }

        public ModuleTypes ModuleType
        {
            get { return m_ModuleType; }
            set { m_ModuleType = value; }
        }
        public string Version
        {
            get { return m_Version; }
            set { m_Version = value; }
        }
        public ModuleStatus Status
        {
            get { return m_Status; }
            set { m_Status = value; }
        }
    }

    public class ModulesDb
    {
        #region GetModuleSchemeInfos
        /// <summary>
        /// The overloads differ only in how the provider is obtained: the default provider, one
        /// built from a connection string, or one passed by the caller, which does the work.
        /// </summary>
        public static List<ModuleVersion> GetModuleSchemeInfos()
        {
            IDbProvider myDb = GetDbProvider.GetProvider();
            return GetModuleSchemeInfos(myDb);
        }
        public static List<ModuleVersion> GetModuleSchemeInfos(string connectionString)
        {
            IDbProvider myDb = GetDbProvider.GetProvider(connectionString);
            return GetModuleSchemeInfos(myDb);
        }
        /// <summary>
        /// Each row becomes a ModuleVersion, and an empty result gives an empty list. The
        /// connection is closed at the end, so a provider passed in is left closed.
        /// </summary>
        public static List<ModuleVersion> GetModuleSchemeInfos(IDbProvider myDb)
        {
            List<ModuleVersion> listMods = new List<ModuleVersion>();

            myDb.SetCommand("selbeTixGetModuleSchemeInfos");
            myDb.ExecuteReader();

            while (myDb.ReadNextRow())
            {
                // Status is not set here, so every record keeps the enum default of zero,
                // UpToDate.
                ModuleVersion mv = new ModuleVersion();
                mv.ModuleType = (ModuleTypes)myDb.GetInt32FromReader("ModuleId");
                mv.Version = myDb.GetStringFromReader("ModuleVersion");
                listMods.Add(mv);
            }

            myDb.CloseConnection();

            return listMods;
        }
        #endregion

        #region GetRegisteredModuleVersion
        /// <summary>
        /// Looks up one module by id and returns the version from the first row, or an empty string
        /// when no row comes back.
        /// </summary>
        public static string GetRegisteredModuleVersion(ModuleTypes moduleType)
        {
            string version = string.Empty;

            IDbProvider myDb = GetDbProvider.GetProvider();
            myDb.SetCommand("selbeTixGetModuleSchemeInfo");
            myDb.AddParameter("@ModuleId", DbType.Int32, 4, (int)moduleType);
            myDb.ExecuteReader();

            if (myDb.ReadNextRow())
            {
                version = myDb.GetStringFromReader("ModuleVersion");
            }

            myDb.CloseConnection();

            return version;
        }
        #endregion

        public static void RegisterModuleUpdate(ModuleTypes moduleType, string installedVersion, string connectionString)
        {
            // Stores the version with an "Update:" prefix, e.g. installed version 3.1 is saved as
            // "Update:3.1". The prefix takes 7 of the 50 characters the version parameter allows.
            RegisterModuleVersion(moduleType, "Update:" + installedVersion, connectionString);
        }

        #region RegisterModuleVersion
        public static void RegisterModuleVersion(ModuleTypes moduleType, string moduleVersion, string connectionString)
        {
            IDbProvider myDb = GetDbProvider.GetProvider(connectionString);

            // Opens the connection explicitly with the same string before running the save
            // command; the read methods above make no OpenConnection call.
            myDb.OpenConnection(connectionString);

            myDb.SetCommand("selbeTixSaveModuleSchemeInfo");
            myDb.AddParameter("@ModuleId", DbType.Int32, 4, (int)moduleType);
            myDb.AddParameter("@ModuleVersion", DbType.String, 50, moduleVersion);
            myDb.AddParamLastUpdateBy();
            myDb.ExecuteNonQuery();

            myDb.CloseConnection();
        }
        #endregion
    }
}
