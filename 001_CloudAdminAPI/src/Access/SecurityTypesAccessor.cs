/*
 * Keeps a process-wide list of item security types keyed by the pair of node type and security
 * ident. SecurityTypeSet registers an entry unless that pair already exists. One getter returns
 * every entry for a node type, and the other returns one entry or null. AddStandardIdents only
 * fills a caller's list, and registration is left to the caller.
 */
using System;
using System.Collections.Generic;
using CloudAdminAPI.Properties;
using CloudAdminAPI.Security;

namespace CloudAdminAPI.Access
{
    public class SecurityTypesAccessor
    {
        private static List<ItemSecurityType> m_ItemSecurityTypes = new List<ItemSecurityType>();

        public static List<ItemSecurityType> SecurityTypesGet(Guid nodeTypeId)
        {
            // FindAll returns a new list, which is empty when the node type has no entries.
            return m_ItemSecurityTypes.FindAll(cp => cp.NodeTypeId == nodeTypeId);
        }

        public static ItemSecurityType SecurityTypeGet(Guid nodeTypeId, string securityIdent)
        {
            return
                m_ItemSecurityTypes.Find(cp => cp.NodeTypeId == nodeTypeId && cp.SecurityIdent == securityIdent);
        }

        public static void SecurityTypeSet(ItemSecurityType securityType)
        {
            // The pair is matched explicitly because ItemSecurityType.Equals compares only
            // GroupText. The first entry for a pair is kept.
            if (
                m_ItemSecurityTypes.Find(
                    cp => cp.NodeTypeId == securityType.NodeTypeId && cp.SecurityIdent == securityType.SecurityIdent) !=
                null) return;
            m_ItemSecurityTypes.Add(securityType);
        }

        public static void AddStandardIdents(Guid nodeTypeId, List<ItemSecurityType> securityTypes)
        {
            // Appends six entries without checking for duplicates. CompareTo sorts by
            // GroupOrderNum, then OrderNum, so _Read_ (1, 10) precedes _Edit_ (1, 20), and
            // _Private_ (5, 50) comes last.
            securityTypes.Add(new ItemSecurityType(nodeTypeId, "_Read_", Resources.SecurityIdent_Read, 10,
                                                   Resources.SecurityGroup_Standard, 1, true));

            securityTypes.Add(new ItemSecurityType(nodeTypeId, "_Edit_", Resources.SecurityIdent_EditStandard, 20,
                                                   Resources.SecurityGroup_Standard, 1, true));

            securityTypes.Add(new ItemSecurityType(nodeTypeId, "_EditPer_", Resources.SecurityIdent_EditPersonal, 25,
                                                   Resources.SecurityGroup_Standard, 1, true));

            securityTypes.Add(new ItemSecurityType(nodeTypeId, "_Delete_", Resources.SecurityIdent_Delete, 30,
                                                   Resources.SecurityGroup_Standard, 1, true));

            securityTypes.Add(new ItemSecurityType(nodeTypeId, "_CreateSubItems_", Resources.SecurityIdent_CreateSubItems,
                                                   40, Resources.SecurityGroup_Standard, 1, true));

            securityTypes.Add(new ItemSecurityType(nodeTypeId, "_Private_", Resources.SecurityIdent_PrivateFullControl,
                                                   50, Resources.SecurityGroup_StandardPrivate, 5, true));
        }
    }
}
