using System;
using System.Collections.Generic;
using System.Drawing;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.DataObjects;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.DataObjects;
using CloudAdminResources;

namespace CloudAdminCommon.Access
{
    /// <summary>
    /// Image cache keyed by image id: the built-in images, those of the plug-ins and the custom
    /// icons stored in the environment. An unknown id gives null.
    /// </summary>
    public static class ImagesAccessor
    {
        private static Dictionary<Guid, Image> m_Images16 = new Dictionary<Guid, Image>();
        private static Dictionary<Guid, Image> m_Images24 = new Dictionary<Guid, Image>();

        /// <summary>
        /// Adds the built-in images; the images of the core node types come with the built-in plug-in.
        /// </summary>
        public static void Initialize()
        {
            Dictionary<Guid, Icon> icons = new Dictionary<Guid, Icon>
            {
                { ImageIds.RootConnections, Icons.server_to_client },
                { ImageIds.RootApplications, Icons.application },
                { ImageIds.RootCredentials, Icons.users2 },
                { ImageIds.Connection_Connected, Icons.server_from_client_critical },
                { ImageIds.Credential_Private, Icons.user2 },
                { ImageIds.Credential_Invalid, Icons.delete2 },
                { ImageIds.DeletedServer, Icons.delete2 },
                { ImageIds.DeletedFolder, Icons.delete2 },
                { ImageIds.Deleted, Icons.delete2 },
                { ImageIds.FolderGreen, Icons.folder_green },
                { ImageIds.FolderRed, Icons.folder_red },
                { ImageIds.FolderBlue, Icons.folder_blue },
                { ImageIds.Category_RemoteAccess, Icons.earth },
                { ImageIds.NodeRole_HTTP, Icons.http },
                { ImageIds.NodeRole_ICA, Icons.ica },
                { ImageIds.NodeRole_VNC, Icons.vnc },
                { ImageIds.NodeRole_SSH, Icons.ssh },
                { ImageIds.NodeRole_Telnet, Icons.telnet },
                { ImageIds.NodeRole_RDP, Icons.rdp }
            };
            foreach (KeyValuePair<Guid, Icon> pair in icons)
                AddImage(pair.Key, pair.Value);
        }

        /// <summary>
        /// Adds (or replaces) the images of a plug-in.
        /// </summary>
        public static void AddImages(List<IBaseImage> images)
        {
            if (images == null) return;
            foreach (IBaseImage image in images)
            {
                m_Images16[image.ImageId] = image.Image16;
                m_Images24[image.ImageId] = image.Image24;
            }
        }

        /// <summary>
        /// Adds the custom icons of the loaded environment.
        /// </summary>
        public static void AddStoredImagesToList()
        {
            List<IconParams> icons = ConfigDataAccessor.IconSettings.Icons;
            if (icons == null) return;
            foreach (IconParams icon in icons)
            {
                m_Images16[icon.Id] = icon.GetImage16();
                m_Images24[icon.Id] = BaseImage.ConvertFromIconToBitmap(icon.GetIcon32(), 24);
            }
        }

        public static Image GetImage16(Guid imageId)
        {
            Image image;
            return m_Images16.TryGetValue(imageId, out image) ? image : null;
        }

        public static Image GetImage24(Guid imageId)
        {
            Image image;
            return m_Images24.TryGetValue(imageId, out image) ? image : null;
        }

        private static void AddImage(Guid imageId, Icon icon)
        {
            m_Images16[imageId] = BaseImage.ConvertFromIconToBitmap(icon, 16);
            m_Images24[imageId] = BaseImage.ConvertFromIconToBitmap(icon, 24);
        }
    }
}
