/*
 * Plain data object for a node type with its id, text, image id and child relations, ordered by
 * NodeTypeId.
 */
using System;
using System.Collections.Generic;
using CloudAdminAPI.Interfaces;

namespace CloudAdminAPI.DataObjects {
	public class NodeType : INodeType, IComparable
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

		 private List<INodeRelation> m_Childs;
		 public List<INodeRelation> Childs {
		  get {
		   // Childs never returns null: a missing list is created on read, including after it was
		   // set to null.
		   if (m_Childs == null) {
		    m_Childs = new List<INodeRelation>();
		   }
		   return m_Childs;
		  }
		  set {
		   m_Childs = value;
		  }
		 }

		#region IComparable Members

		public int CompareTo(object obj) {
			// This node type sorts before any non-NodeType argument, including null.
			if (obj is NodeType == false) {
				return -1;
			}

			NodeType c = (NodeType)obj;
			return this.m_NodeTypeId.CompareTo(c.NodeTypeId);
		}

		public override int GetHashCode() {
			return base.GetHashCode();
		}
		#endregion
	}
}
