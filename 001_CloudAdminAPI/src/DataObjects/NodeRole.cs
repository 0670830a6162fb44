/*
 * Plain data object for a node role: its id, the group it belongs to through NodeRoleGroupId,
 * display text, image id and two flags that default to false. NodeRolesAccessor keys registrations
 * on NodeRoleId, so that value must be set before the role is registered.
 */
using System;
using CloudAdminAPI.Interfaces;

namespace CloudAdminAPI.DataObjects {
	public class NodeRole : INodeRole
	{
		 private Guid m_NodeRoleId;
		 public Guid NodeRoleId {
		  get {
		   return m_NodeRoleId;
		  }
		  set {
		   m_NodeRoleId = value;
		  }
		 }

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

		 private Guid m_ImageId;
		 public Guid ImageId {
		  get {
		   return m_ImageId;
		  }
		  set {
		   m_ImageId = value;
		  }
		 }

		 private bool m_InheritFromParent = false;
		 public bool InheritFromParent {
		  get {
		   return m_InheritFromParent;
		  }
		  set {
		   m_InheritFromParent = value;
		  }
		 }


		 private bool m_NotForQuickConnect = false;
		 public bool NotForQuickConnect
		 {
			 get { return m_NotForQuickConnect; }
			 set { m_NotForQuickConnect = value; }
		 }
		 
	}

}
