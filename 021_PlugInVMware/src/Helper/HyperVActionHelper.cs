/*
 * Runs power actions on Hyper-V virtual machines chosen by connection id, and resolves the host
 * and credentials each connection needs. StartAction asks once for confirmation, then for each
 * connection builds a VirtualEnvironment through GetVirtualEnvironment, connects to it, looks up
 * the machine and calls the matching power function, logging each result. GetVirtualEnvironment
 * chains three lookups: the connection's stored XML gives a host id, that id's folder sync
 * settings give the host address and credential id, and the credential supplies user name and
 * password. GetHyperVActionText supplies the menu text shown in the confirmation.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using CloudAdminAPI;
using CloudAdminAPI.Access;
using CloudAdminAPI.BaseIds;
using CloudAdminCommon.Access;
using DevComponents.DotNetBar;
using PlugInVMware.DataObjects;
using PlugInVMware.Properties;
using prileno.vVE;
using prileno.vVE.vMSH;


namespace PlugInVMware.Helper
{
    public class HyperVActionHelper
    {
        /// <summary>
        /// One confirmation covers all selected connections, and the Console action skips it. Each
        /// connection is handled in its own try block, so an error on one is posted as a message
        /// and the loop moves on to the next.
        /// </summary>
        public static void StartAction(List<Guid> connectionIds, HyperVActionTypes action)
        {
            // ask for confirmation
            if (action != HyperVActionTypes.Console)
            {
                eTaskDialogResult result =
                    TaskDialog.Show(
                        new TaskDialogInfo(ProgramName.Fullname, eTaskDialogIcon.Exclamation, CloudAdminResources.Resources.Warning,
                                           string.Format(Resources.EsxAction_AreYouSure, GetHyperVActionText(action)),
                                           eTaskDialogButton.Yes | eTaskDialogButton.No));

                if (result != eTaskDialogResult.Yes)
                    return;
            }

            foreach (var connectionId in connectionIds)
            {
                try
                {
                    // The wait cursor is set per connection and restored in finally, which also
                    // runs when the loop continues early.
                    Cursor.Current = Cursors.WaitCursor;

                    var environment = new MSHEnvironment();
                    var virtualEnvironment = GetVirtualEnvironment(connectionId);
                    // Null means the credentials were missing or set to prompt;
                    // GetVirtualEnvironment already posted a warning, so the connection is just
                    // skipped.
                    if (virtualEnvironment == null) continue;

                    environment.ConnectEnvironment4Job(virtualEnvironment);

                    var baseItem = DataAccessor.BaseItemGet(connectionId);
                    
                    // When no machine or template matches the external id stored on the base item,
                    // an error naming the item is posted and the next connection is tried.
                    var vm = environment.GetVirtualMachineOrTemplate(baseItem.ExternalId, false);
                    var reply = default(VEFunctionsResult);
                    var actionName = String.Empty;

                    if (vm == null)
                    {
                        MessagesAccessor.Messages.AddMessage(null, MessageTypes.Error, Resources.ErrorExecutingCommandHeader, string.Format(Resources.ErrorExecutingCommandNotAvailable, baseItem.Text));
                        continue;
                    }

                    switch (action)
                    {
                        case HyperVActionTypes.PauseVM:
                            actionName = "PauseVM";
                            reply = environment.PauseVM(vm, false);
                            break;
                        case HyperVActionTypes.ResetVM:
                            actionName = "ResetVM";
                            reply = environment.ResetVM(vm, false);
                            break;
                        case HyperVActionTypes.ShutdownVM:
                            actionName = "ShutdownVM";
                            reply = environment.GuestSystemShutdown(vm, false);
                            break;
                        case HyperVActionTypes.StartVM:
                            actionName = "StartVM";
                            reply = environment.StartVM(vm, false);
                            break;
                        case HyperVActionTypes.StopVM:
                            actionName = "StopVM";
                            reply = environment.StopVM(vm, false);
                            break;
                    }

                     
                    // Any result other than Complete is reported with the result's name; only
                    // completed actions go to the change log, with actionName recording which
                    // action ran and the machine name as detail.
                    if (reply != VEFunctionsResult.Complete)
                    {
                        MessagesAccessor.Messages.AddMessage(null, MessageTypes.Error,                                                             
                                                             string.Format(Resources.HyperVActionFailed, reply.ToString()));
                    }
                    else
                    {
                        DataAccessor.AddChangeLogItem(connectionId, baseItem.Text, actionName, new List<string> { vm.Name });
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

        public static HyperVSyncProperties GetHyperVEnvironmentParameter(Guid itemId)
        {
            // Reads the HyperV_Folder_Sync property of a folder-connections node and deserializes
            // it into HyperVSyncProperties.
            var xmlHyperVParam = DataAccessor.PropertiesGet(itemId, NodeTypeIds.FolderConnections, NodeRolePropertyIds.HyperV_Folder_Sync);
            var hypervParameter = (HyperVSyncProperties)CommonHelper.Helper.SerializerFunctions.GetObjectFromXmlString(typeof(HyperVSyncProperties), xmlHyperVParam);
            return hypervParameter;
        }

        public static Guid GetHyperVEnvironmentIdFromConnection(Guid connectionId)
        {
            var xmlHyperVMachine = DataAccessor.PropertiesGet(connectionId, NodeTypeIds.Connection, NodeRolePropertyIds.HyperV_Connection);
            // A connection without stored Hyper-V properties yields Guid.Empty instead of a host
            // id.
            if (!string.IsNullOrEmpty(xmlHyperVMachine))
            {
                var hyperVMachine = (HyperVMachineProperties)CommonHelper.Helper.SerializerFunctions.GetObjectFromXmlString(typeof(HyperVMachineProperties), xmlHyperVMachine);
                return hyperVMachine.HyperVHostId;
            }
            return Guid.Empty;
        }

        public static VirtualEnvironment GetVirtualEnvironment(Guid connectionId)
        {
            var baseItem = DataAccessor.BaseItemGet(connectionId);
            // Despite its name, this holds the host id from the connection; it keys the folder
            // whose sync settings hold the host address and credential id.
            var credId = GetHyperVEnvironmentIdFromConnection(connectionId);
            var hyperVParams = GetHyperVEnvironmentParameter(credId); 

            var virtualEnvironment = new VirtualEnvironment();
            var environment = new MSHEnvironment(virtualEnvironment);

            var creds = CloudAdminCommon.Helper.StandardItemHelper.GetCredentials(hyperVParams.CredId);
            virtualEnvironment.ServerAddress = hyperVParams.HyperVHost;
            // Missing credentials, or credentials set to always prompt for a password, are
            // rejected with a warning and null is returned, which StartAction treats as a skip.
            if (creds == null || creds.CredentialsProperties == null || creds.BaseItem == null || creds.CredentialsProperties.AlwaysPromptForPassword)
            {
                MessagesAccessor.Messages.AddMessage(null, MessageTypes.Warning, Resources.EsxConsoleControl_Message_NoValidCreds);
                return null;
            }

            // Without a domain the plain user name is used; otherwise domain and user are joined
            // with a backslash, e.g. domain CORP and user admin give CORP\admin.
            if (string.IsNullOrEmpty(creds.CredentialsProperties.Domain))
            {
                virtualEnvironment.Username = creds.CredentialsProperties.Username;
            }
            else
            {
                virtualEnvironment.Username = creds.CredentialsProperties.Domain + @"\" + creds.CredentialsProperties.Username;
            }

            // The stored password is converted to clear text only at this point, when it is handed
            // to the environment.
            virtualEnvironment.Password = prileno.vSIT2.vSecureIT2.GetClearTextPassword(creds.CredentialsProperties.Password);
            return virtualEnvironment;
        }

        public static string GetHyperVActionText(HyperVActionTypes action)
        {
            // Maps each power action to its menu text for the confirmation prompt; Console and any
            // other value give an empty string.
            switch (action)
            {
                case HyperVActionTypes.PauseVM:
                    return Resources.MenuItem_EsxPause;
                case HyperVActionTypes.ShutdownVM:
                    return Resources.MenuItem_EsxShutdown;
                case HyperVActionTypes.StartVM:
                    return Resources.MenuItem_EsxStart;
                case HyperVActionTypes.StopVM:
                    return Resources.MenuItem_EsxStop;
                case HyperVActionTypes.ResetVM:
                    return Resources.MenuItem_EsxReset;
                default:
                    return String.Empty;
            }
        }
    }    
}
