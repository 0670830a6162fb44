using System;
using System.IO;
using System.Reflection;
using CloudAdminCommon.Access;
using CloudAdminCommon.Config;
using CloudAdminCommon.DataObjects;
using Xunit;

namespace CloudAdminCommon.Tests
{
    /// <summary>
    /// Profile, environment list and settings pages on files in a temporary folder.
    /// </summary>
    public class ConfigAccessTests : IDisposable
    {
        private readonly string m_Dir = Path.Combine(Path.GetTempPath(), "cac-config-" + Guid.NewGuid().ToString("N"));

        public ConfigAccessTests()
        {
            Directory.CreateDirectory(m_Dir);
            ProfileAccessor.ProfileFilePath = Path.Combine(m_Dir, "Profile.xml");
            EnvironmentAccessor.CustomizedConfigurationFile = Path.Combine(m_Dir, "Environments.xml");
            DataAccessor.StartEnvironment = string.Empty;
        }

        public void Dispose()
        {
            // a custom environment lasts for the whole process; end it for the next test
            typeof(EnvironmentAccessor).GetField("m_Custom", BindingFlags.NonPublic | BindingFlags.Static).SetValue(null, null);
            DataAccessor.StartEnvironment = string.Empty;
            EnvironmentAccessor.CustomizedConfigurationFile = string.Empty;
            ProfileAccessor.ProfileFilePath = string.Empty;
            Directory.Delete(m_Dir, true);
        }

        private static EnvironmentData Env(string name, EnvironmentTypes type)
        {
            return new EnvironmentData() { EnvironmentName = name, EnvironmentType = type, ConnectionString = name + ".roCCenv" };
        }

        [Fact]
        public void SettingsPageIsWrittenAndReadBackOnAFileStore()
        {
            string file = Path.Combine(m_Dir, "settings.roCCenv");
            EnvironmentAccessor.StartCustomEnvironment(file, EnvironmentTypes.XML, "Null");
            Assert.True(DataAccessor.Initialize());

            var layout = ConfigDataAccessor.LayoutSettings;
            layout.HideStatusBar = true;
            layout.ToolbarPositionTab = ToolbarPosition.Off;
            ConfigDataAccessor.LayoutSettings = layout;
            // each get is a fresh copy: a change not assigned back is not stored
            ConfigDataAccessor.LayoutSettings.HideLiveSearch = true;
            LogSettings logs = ConfigDataAccessor.LogSettings;
            logs.RetentionPeriod = 30;
            ConfigDataAccessor.LogSettings = logs;

            // open the file again
            Assert.True(DataAccessor.Initialize());
            var read = ConfigDataAccessor.LayoutSettings;
            Assert.True(read.HideStatusBar);
            Assert.Equal(ToolbarPosition.Off, read.ToolbarPositionTab);
            Assert.False(read.HideLiveSearch);
            Assert.Equal(30, ConfigDataAccessor.LogSettings.RetentionPeriod);
            // a page never stored comes with its defaults
            Assert.Equal(ThumbnailSize.Medium, ConfigDataAccessor.ConnectionSettings.ThumbnailSize);
            Assert.Equal(file, ConfigDataAccessor.SettingsFilePath);
        }

        [Fact]
        public void CurrentEnvironmentIsChosenByProfileStartInstanceAndCustomFile()
        {
            EnvironmentAccessor.AddEnvironment(Env("A", EnvironmentTypes.XML));
            EnvironmentAccessor.AddEnvironment(Env("B", EnvironmentTypes.SQL));
            EnvironmentAccessor.AddEnvironment(Env("C", EnvironmentTypes.XML));
            Assert.Null(EnvironmentAccessor.CurrentEnvironment);

            ProfileAccessor.Profile.CurrentEnvironment = "A";
            Assert.Equal("A", EnvironmentAccessor.CurrentEnvironment.EnvironmentName);

            // /instance: wins over the profile, and stays after the start value is cleared
            DataAccessor.StartEnvironment = "B";
            Assert.Equal("B", EnvironmentAccessor.CurrentEnvironment.EnvironmentName);
            DataAccessor.StartEnvironment = string.Empty;
            Assert.Equal("B", EnvironmentAccessor.CurrentEnvironment.EnvironmentName);
            // until another environment is chosen in the profile
            ProfileAccessor.Profile.CurrentEnvironment = "C";
            Assert.Equal("C", EnvironmentAccessor.CurrentEnvironment.EnvironmentName);

            string file = Path.Combine(m_Dir, "custom.roCCenv");
            EnvironmentAccessor.StartCustomEnvironment(file, EnvironmentTypes.XML, "StandardPassword");
            EnvironmentData custom = EnvironmentAccessor.CurrentEnvironment;
            Assert.Equal(file, custom.ConnectionString);
            Assert.Equal(EnvironmentTypes.XML, custom.EnvironmentType);
            Assert.Equal(EnvironmentProtectionTypes.StandardPassword, custom.EnvironmentProtection);
        }
    }
}
