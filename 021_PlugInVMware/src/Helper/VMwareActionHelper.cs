using System;
using System.Collections.Generic;
using System.Windows.Forms;
using CloudAdminAPI.Access;
using CloudAdminAPI.BaseIds;
using CloudAdminAPI.Interfaces;
using CloudAdminCommon.Access;
using DevComponents.DotNetBar;
using PlugInVMware.DataObjects;
using PlugInVMware.Properties;
using prileno.vVE;
using prileno.vVE.vVM;

namespace PlugInVMware.Helper
{
    /// <summary>
    /// Runs power actions on ESX virtual machines for the context menu and the console. It
    /// also reads the per-connection and per-folder settings those actions need.
    /// </summary>
    public class VMwareActionHelper
    {
        /// <summary>
        /// The user confirms once for the whole list. Each connection then gets its own try
        /// block, so a failure is reported and the loop moves on to the next connection.
        /// </summary>
        public static void EsxStartAction(List<Guid> connectionIds, EsxActionTypes action)
        {
            if ((connectionIds == null) || (connectionIds.Count == 0))
                return;

            eTaskDialogResult result =
                TaskDialog.Show(
                    new TaskDialogInfo(ProgramName.Fullname, eTaskDialogIcon.Exclamation, CloudAdminResources.Resources.Warning,
                                       string.Format(Resources.EsxAction_AreYouSure, GetEsxActionText(action)),
                                       eTaskDialogButton.Yes | eTaskDialogButton.No));

            if (result != eTaskDialogResult.Yes)
                return;

            foreach (Guid connectionId in connectionIds)
            {
                try
                {
                    Cursor.Current = Cursors.WaitCursor;

                    VirtualEnvironment virtualEnvironment = GetVirtualEnvironment(connectionId);
                    // GetVirtualEnvironment has already posted a warning when it returns null.
                    if (virtualEnvironment == null)
                        continue;

                    // The environment connects on the first call that needs the host.
                    ESXEnvironment environment = new ESXEnvironment(virtualEnvironment);
                    IBaseItem baseItem = DataAccessor.BaseItemGet(connectionId);

                    VirtualMachine vm = environment.GetVirtualMachineOrTemplate(baseItem.ExternalId, false);
                    if (vm == null)
                    {
                        MessagesAccessor.Messages.AddMessage(null, MessageTypes.Error, Resources.ErrorExecutingCommandHeader, string.Format(Resources.ErrorExecutingCommandNotAvailable, baseItem.Text));
                        continue;
                    }

                    VEFunctionsResult reply = VEFunctionsResult.Unknown;
                    switch (action)
                    {
                        case EsxActionTypes.StartVM:
                            reply = environment.StartVM(vm, false);
                            break;
                        case EsxActionTypes.StopVM:
                            reply = environment.StopVM(vm, false);
                            break;
                        case EsxActionTypes.PauseVM:
                            reply = environment.PauseVM(vm, false);
                            break;
                        case EsxActionTypes.ResetVM:
                            reply = environment.ResetVM(vm, false);
                            break;
                        case EsxActionTypes.RebootVM:
                            reply = environment.GuestSystemReboot(vm, false);
                            break;
                        case EsxActionTypes.ShutdownVM:
                            reply = environment.GuestSystemShutdown(vm, false);
                            break;
                    }

                    if (reply != VEFunctionsResult.Complete)
                    {
                        MessagesAccessor.Messages.AddMessage(null, MessageTypes.Error, Resources.ErrorExecutingCommandHeader,
                                                             string.Format(Resources.EsxActionFailed, baseItem.Text, reply.ToString()));
                    }
                    else
                    {
                        DataAccessor.AddChangeLogItem(connectionId, baseItem.Text, action.ToString(), new List<string> { vm.Name });
                    }
                }
                catch (Exception ex)
                {
                    MessagesAccessor.Messages.AddMessage(null, MessageTypes.Error, Resources.ErrorExecutingCommandHeader, ex);
                }
                finally
                {
                    Cursor.Current = Cursors.Default;
                }
            }
        }

        /// <summary>
        /// The sync settings of the folder the machine was synced from, or null when it has
        /// none.
        /// </summary>
        public static EsxSyncProperties GetEsxEnvironmentParameter(Guid itemId)
        {
            string xmlEsxParam = DataAccessor.PropertiesGet(itemId, NodeTypeIds.FolderConnections, NodeRolePropertyIds.VMware_Folder_Sync);
            return (EsxSyncProperties)CommonHelper.Helper.SerializerFunctions.GetObjectFromXmlString(typeof(EsxSyncProperties), xmlEsxParam);
        }

        /// <summary>
        /// Returns Guid.Empty when the connection has no stored VMware property; otherwise the id
        /// of the folder whose sync created the machine.
        /// </summary>
        public static Guid GetEsxEnvironmentIdFromConnection(Guid connectionId)
        {
            string xmlEsxMachine = DataAccessor.PropertiesGet(connectionId, NodeTypeIds.Connection, NodeRolePropertyIds.VMware_Connection);
            if (!string.IsNullOrEmpty(xmlEsxMachine))
            {
                EsxMachineProperties esxMachine = (EsxMachineProperties)CommonHelper.Helper.SerializerFunctions.GetObjectFromXmlString(typeof(EsxMachineProperties), xmlEsxMachine);
                return esxMachine.EsxHostId;
            }
            return Guid.Empty;
        }

        /// <summary>
        /// Connection, then its sync folder, then that folder's host and stored credentials.
        /// Returns null, with a warning, when these are missing or set to always prompt, because
        /// nothing here can ask for a password.
        /// </summary>
        public static VirtualEnvironment GetVirtualEnvironment(Guid connectionId)
        {
            EsxSyncProperties esxParams = GetEsxEnvironmentParameter(GetEsxEnvironmentIdFromConnection(connectionId));
            CloudAdminCommon.DataObjects.CredentialsParameter creds = (esxParams == null) ? null : CloudAdminCommon.Helper.StandardItemHelper.GetCredentials(esxParams.CredId);
            if (creds == null || creds.CredentialsProperties == null || creds.BaseItem == null || creds.CredentialsProperties.AlwaysPromptForPassword)
            {
                MessagesAccessor.Messages.AddMessage(null, MessageTypes.Warning, Resources.EsxConsoleControl_Message_NoValidCreds);
                return null;
            }

            VirtualEnvironment virtualEnvironment = new VirtualEnvironment();
            virtualEnvironment.ServerAddress = esxParams.EsxHost;
            if (string.IsNullOrEmpty(creds.CredentialsProperties.Domain))
                virtualEnvironment.Username = creds.CredentialsProperties.Username;
            else
                virtualEnvironment.Username = creds.CredentialsProperties.Domain + @"\" + creds.CredentialsProperties.Username;
            virtualEnvironment.Password = prileno.vSIT2.vSecureIT2.GetClearTextPassword(creds.CredentialsProperties.Password);
            return virtualEnvironment;
        }

        /// <summary>
        /// The menu text of the action, as the confirmation names it.
        /// </summary>
        public static string GetEsxActionText(EsxActionTypes action)
        {
            switch (action)
            {
                case EsxActionTypes.StartVM:
                    return Resources.MenuItem_EsxStart;
                case EsxActionTypes.StopVM:
                    return Resources.MenuItem_EsxStop;
                case EsxActionTypes.PauseVM:
                    return Resources.MenuItem_EsxPause;
                case EsxActionTypes.ResetVM:
                    return Resources.MenuItem_EsxReset;
                case EsxActionTypes.RebootVM:
                    return Resources.MenuItem_EsxReboot;
                case EsxActionTypes.ShutdownVM:
                    return Resources.MenuItem_EsxShutdown;
                default:
                    return String.Empty;
            }
        }
    }
}
