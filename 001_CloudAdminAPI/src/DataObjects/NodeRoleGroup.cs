/*
 * Plain data object for a role group: an id, which NodeRolesAccessor uses to reject duplicates,
 * and its display text.
 */
using System;
using CloudAdminAPI.Interfaces;

namespace CloudAdminAPI.DataObjects {
	public class NodeRoleGroup : INodeRoleGroup
	{
		 private Guid m_NodeRoleGroupId;
		 public Guid NodeRoleGroupId {
		  get {
		   return m_NodeRoleGroupId;
		  }
		  set {
		   m_NodeRoleGroupId = value;
		  }
		 }

		 private string m_Text;
		 public string Text {
		  get {
		   return m_Text;
		  }
		  set {
		   m_Text = value;
		  }
		 }
	}
}
