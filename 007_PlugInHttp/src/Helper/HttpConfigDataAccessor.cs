/*
 * Stores the user's HttpSettings as XML in the DataAccessor properties store, under the settings
 * item id and the UserSettings_Http property id, the same id PlugInHttp registers for its settings
 * page. Reading deserializes that string; writing serializes the value and stamps it with the
 * current user id.
 */
using CloudAdminAPI;
using CloudAdminCommon.Access;

namespace PlugInHttp.Helper
{
    public class HttpConfigDataAccessor
    {
        public static global::PlugInHttp.DataObjects.HttpSettings HttpSettings
        {
            get
            {
                global::PlugInHttp.DataObjects.HttpSettings settings =
                    (global::PlugInHttp.DataObjects.HttpSettings)CommonHelper.Helper.SerializerFunctions.GetObjectFromXmlString(typeof(global::PlugInHttp.DataObjects.HttpSettings),
                    DataAccessor.PropertiesGet(ConfigDataAccessor.SettingsId, BaseIds.NodeTypeIds.Settings, BaseIds.NodeRolePropertyIds.UserSettings_Http));

                // A null deserialization result becomes a fresh default instance, so the getter
                // never returns null.
                if (settings != null)
                    return settings;
                else
                    return new global::PlugInHttp.DataObjects.HttpSettings();
            }
            set
            {
                CloudAdminAPI.DataObjects.PropertiesItemData propsData = new CloudAdminAPI.DataObjects.PropertiesItemData()
                {
                    ItemId = ConfigDataAccessor.SettingsId,
                    PropertiesId = BaseIds.NodeRolePropertyIds.UserSettings_Http,
                    UserId = DataAccessor.UserId,
                    XmlData = CommonHelper.Helper.SerializerFunctions.GetXmlStringForObject(typeof(global::PlugInHttp.DataObjects.HttpSettings), value)
                };

                DataAccessor.PropertiesSet(propsData);
            }

        }

    }
}
