/*
 * Links a child node type to its parent node type, with a Sequence number and two flags for new
 * items that default to false.
 */
using System;
using CloudAdminAPI.Interfaces;

namespace CloudAdminAPI.DataObjects {
	public class NodeTypeRelation : INodeRelation
	{
		 private Guid m_NodeTypeId;
		 public Guid NodeTypeId {
		  get {
		   return m_NodeTypeId;
		  }
		  set {
		   m_NodeTypeId = value;
		  }
		 }

		 private Guid m_ParentNodeTypeId;
		 public Guid NodeParentTypeId {
		  get {
		   return m_ParentNodeTypeId;
		  }
		  set {
		   m_ParentNodeTypeId = value;
		  }
		 }

		 private int m_Sequence;
		 /// <summary>
		 /// No range check is applied; any int is stored.
		 /// </summary>
		 public int Sequence {
		  get {
		   return m_Sequence;
		  }
		  set {
		   m_Sequence = value;
		  }
		 }

		 private bool m_DefaultNew = false;
		 public bool DefaultNew {
		  get {
		   return m_DefaultNew;
		  }
		  set {
		   m_DefaultNew = value;
		  }
		 }

		 private bool m_ReadOnlyNew = false;
		 public bool ReadOnlyNew {
		  get {
		   return m_ReadOnlyNew;
		  }
		  set {
		   m_ReadOnlyNew = value;
		  }
		 }
	}
}
