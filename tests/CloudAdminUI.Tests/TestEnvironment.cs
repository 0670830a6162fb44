using System;
using System.IO;
using System.Reflection;
using CloudAdminCommon.Access;
using CloudAdminCommon.Config;
using CloudAdminDataAccess;

namespace CloudAdminUI.Tests
{
    /// <summary>
    /// Profile and environment list in a temporary folder, with file environments in it.
    /// </summary>
    public class TestEnvironment : IDisposable
    {
        public readonly string Dir = Path.Combine(Path.GetTempPath(), "cau-" + Guid.NewGuid().ToString("N"));

        public TestEnvironment()
        {
            Directory.CreateDirectory(Dir);
            ProfileAccessor.ProfileFilePath = Path.Combine(Dir, "Profile.xml");
            EnvironmentAccessor.CustomizedConfigurationFile = Path.Combine(Dir, "Environments.xml");
            DataAccessor.StartEnvironment = string.Empty;
        }

        /// <summary>
        /// Creates the environment file (encrypted when a password is given), lists it and makes
        /// it the profile's current environment.
        /// </summary>
        public EnvironmentData AddFileEnvironment(string name, string password)
        {
            string file = Path.Combine(Dir, name + ".roCCenv");
            if (string.IsNullOrEmpty(password))
                new FileDataAccessor(file);
            else
                new FileDataAccessor(file, password);
            EnvironmentData env = new EnvironmentData
            {
                EnvironmentName = name,
                EnvironmentType = EnvironmentTypes.XML,
                EnvironmentProtection = string.IsNullOrEmpty(password) ? EnvironmentProtectionTypes.StandardPassword : EnvironmentProtectionTypes.EnvironmentPassword,
                ConnectionString = file
            };
            EnvironmentAccessor.AddEnvironment(env);
            ProfileAccessor.Profile.CurrentEnvironment = name;
            return env;
        }

        public void Dispose()
        {
            EnvironmentAccessor.CustomizedConfigurationFile = string.Empty;
            ProfileAccessor.ProfileFilePath = string.Empty;
            try { Directory.Delete(Dir, true); } catch (IOException) { }
        }
    }
}
