/*
 * Registers node roles and role groups in two static lists and looks them up by id. Each Get
 * method returns null when nothing matches.
 */
using System;
using System.Collections.Generic;
using CloudAdminAPI.Interfaces;

namespace CloudAdminAPI.Access {
	public class NodeRolesAccessor
	{
		 private static List<INodeRole> m_NodeRoles = new List<INodeRole>();
		 private static List<INodeRoleGroup> m_NodeRoleGroups = new List<INodeRoleGroup>();

		 public static INodeRole GetNodeRole(Guid nodeRoleId) {
		  return m_NodeRoles.Find(
		   delegate(INodeRole cp) {
		    return cp.NodeRoleId == nodeRoleId;
		   }
		  );
		 }

		 public static void SetNodeRole(INodeRole category) {
		  // A role whose NodeRoleId is already registered is ignored, so the first registration
		  // for an id is kept.
		  if (GetNodeRole(category.NodeRoleId) != null) return;
		  m_NodeRoles.Add(category);
		 }

		 public static INodeRoleGroup GetRoleCategoryGroup(Guid categoryGroupId) {
		  return m_NodeRoleGroups.Find(
		   delegate(INodeRoleGroup cp) {
		    return cp.NodeRoleGroupId == categoryGroupId;
		   }
		  );
		 }

		 public static void SetRoleCategoryGroup(INodeRoleGroup categoryGroup) {
		  // Groups follow the same first-wins rule, keyed on NodeRoleGroupId.
		  if (GetRoleCategoryGroup(categoryGroup.NodeRoleGroupId) != null) return;
		  m_NodeRoleGroups.Add(categoryGroup);
		 }

	}

}
