using System;
using System.Collections.Generic;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using CloudAdminCommon.DataObjects;
using CommonHelper.Helper;

namespace CloudAdminCommon.PlugIns.Controls
{
    // The pages of the property bags and settings classes (registered by PlugInCommon, created by
    // their full type name): each shows the fields of its class.

    /// <summary>NodeRolePropertyIds.ConnectionProperties; the start applications are chosen from the applications.</summary>
    public class ConnectionPropertiesControl : FieldsPropertiesControl
    {
        public ConnectionPropertiesControl() : base(typeof(ConnectionProperties), NodeTypeIds.Application) { }
    }

    /// <summary>NodeRolePropertyIds.BaseDisplay.</summary>
    public class DisplayPropertiesControl : FieldsPropertiesControl
    {
        public DisplayPropertiesControl() : base(typeof(DisplayProperties), Guid.Empty) { }
    }

    /// <summary>NodeRolePropertyIds.CredAssignment; the credential is chosen from the credential items.</summary>
    public class CredAssignmentControl : FieldsPropertiesControl
    {
        public CredAssignmentControl() : base(typeof(AssignedCredentialsProperties), NodeTypeIds.Credential) { }
    }

    /// <summary>NodeRolePropertyIds.CredentialProperties; the password is stored encrypted.</summary>
    public class CredentialPropertiesControl : FieldsPropertiesControl
    {
        public CredentialPropertiesControl() : base(typeof(CredentialsProperties), Guid.Empty) { }
    }

    /// <summary>NodeRolePropertyIds.ExtAppProperties.</summary>
    public class ExtAppPropertiesControl : FieldsPropertiesControl
    {
        public ExtAppPropertiesControl() : base(typeof(ExtAppProperties), Guid.Empty) { }
    }

    /// <summary>NodeRolePropertyIds.UserSettings_Application.</summary>
    public class ApplicationSettingsControl : FieldsPropertiesControl
    {
        public ApplicationSettingsControl() : base(typeof(ApplicationSettings), Guid.Empty) { }
    }

    /// <summary>NodeRolePropertyIds.UserSettings_Connections.</summary>
    public class ConnectionSettingsControl : FieldsPropertiesControl
    {
        public ConnectionSettingsControl() : base(typeof(ConnectionSettings), Guid.Empty) { }
    }

    /// <summary>NodeRolePropertyIds.UserSettings_Layout.</summary>
    public class LayoutSettingsControl : FieldsPropertiesControl
    {
        public LayoutSettingsControl() : base(typeof(DataObjects.LayoutSettings), Guid.Empty) { }
    }

    /// <summary>NodeRolePropertyIds.UserSettings_Media.</summary>
    public class MediaSettingsControl : FieldsPropertiesControl
    {
        public MediaSettingsControl() : base(typeof(MediaSettings), Guid.Empty) { }
    }

    /// <summary>NodeRolePropertyIds.EnvironmentSettings_Permissions.</summary>
    public class PermissionsSettingsControl : FieldsPropertiesControl
    {
        public PermissionsSettingsControl() : base(typeof(PermissionsSettings), Guid.Empty) { }
    }

    /// <summary>NodeRolePropertyIds.EnvironmentSettings_Logs.</summary>
    public class LogSettingsControl : FieldsPropertiesControl
    {
        public LogSettingsControl() : base(typeof(LogSettings), Guid.Empty) { }
    }

    /// <summary>
    /// NodeRolePropertyIds.ProfileSettings_Common: the user's choices in the profile file of this
    /// computer, not a property row (Properties gives null); always shows the loaded profile and
    /// saves it after the dialog stored its rows.
    /// </summary>
    public class ProfileSettingsControl : FieldsPropertiesControl, IPropertiesControlSave
    {
        public ProfileSettingsControl()
            : base(typeof(Profile), Guid.Empty, "LCID", "PassThroughLogin", "ImageSize", "ColorStyle", "SearchBufferExpireTimeout", "CheckForUpdates") { }

        public override object Properties
        {
            get { return null; }
            set { base.Properties = ProfileAccessor.Profile; }
        }

        public void AfterSave()
        {
            string before = SerializerFunctions.GetXmlStringForObject(typeof(Profile), ProfileAccessor.Profile);
            WriteTo(ProfileAccessor.Profile);
            ProfileAccessor.SaveProfile();
            // the profile is neither a standard nor a personal row of the environment
            List<string> changes = DataAccessor.XmlChanges(before, SerializerFunctions.GetXmlStringForObject(typeof(Profile), ProfileAccessor.Profile));
            if (changes.Count > 0)
                DataAccessor.AddChangeLogItem(Guid.Empty, "Profile", "SettingsChanged", changes);
        }
    }
}
