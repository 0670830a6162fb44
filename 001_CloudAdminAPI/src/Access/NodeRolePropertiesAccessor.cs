/*
 * Keeps every registered INodeRoleProperties in one static list and answers lookups against it by
 * node type, property id and role. An entry matches a node type through its NodeTypeId or through
 * a NodeTypeIdList that contains the type. Each method has its own rule for when an empty
 * NodeTypeId acts as a wildcard. Queries only see entries added by SetNodeTypeProperties before
 * them.
 */
using System;
using System.Collections.Generic;
using CloudAdminAPI.Interfaces;

namespace CloudAdminAPI.Access {

	public class NodeRolePropertiesAccessor
	{

		 private static List<INodeRoleProperties> m_NodeTypeProperties = new List<INodeRoleProperties>();

		 public static List<INodeRoleProperties> GetNodeTypeProperties(Guid nodeTypeId) {
		  List<INodeRoleProperties> listResult = m_NodeTypeProperties.FindAll(
				delegate(INodeRoleProperties cp) {
					// Here an empty NodeTypeId matches any type, even when a NodeTypeIdList is
					// also set.
					return (cp.NodeTypeId == nodeTypeId) || (cp.NodeTypeId.Equals(Guid.Empty)) || 
						(cp.NodeTypeIdList != null && cp.NodeTypeIdList.Contains(nodeTypeId));
				}
		  );

		  return listResult;
		 }

		 public static INodeRoleProperties GetNodeTypeProperty(Guid nodeTypeId, Guid nodeTypePropertyId) {
		  return m_NodeTypeProperties.Find(
		   delegate(INodeRoleProperties cp) {
		    // Unlike GetNodeTypeProperties, an empty NodeTypeId only acts as a wildcard when there
		    // is no NodeTypeIdList. The first match in registration order wins.
		    return ((cp.NodeTypeId == nodeTypeId) || (cp.NodeTypeId.Equals(Guid.Empty) && cp.NodeTypeIdList == null) ||
					(cp.NodeTypeIdList != null && cp.NodeTypeIdList.Contains(nodeTypeId))) && cp.RolePropertiesId == nodeTypePropertyId;
		   }
		  );
		 }

		 public static INodeRoleProperties GetNodeTypeProperty(Guid nodeTypePropertyId) {
			 return m_NodeTypeProperties.Find(
				 delegate(INodeRoleProperties cp) {
					 return cp.RolePropertiesId == nodeTypePropertyId;
				 }
			 );
		 }
		 		 
		 public static void SetNodeTypeProperties(INodeRoleProperties nodeTypeProperties) {
		   // An entry is dropped silently when one with the same node type and property id already
		   // exists, or when an existing wildcard entry has the same property id.
		   if (GetNodeTypeProperty(nodeTypeProperties.NodeTypeId, nodeTypeProperties.RolePropertiesId) != null) return;
		   m_NodeTypeProperties.Add(nodeTypeProperties);
		 }

		 public static List<INodeRoleProperties> AddShowAlwaysNodeTypePropertiesToList(Guid nodeTypeId, List<INodeRoleProperties> nodeRoleProperties) {
			 List<INodeRoleProperties> nodeTypeProperties = GetNodeTypeProperties(nodeTypeId);

			 // A null list is replaced with a new one, so the result is never null.
			 if (nodeRoleProperties == null) {
				 nodeRoleProperties = new List<INodeRoleProperties>();
			 }

			 foreach (INodeRoleProperties roleProp in nodeTypeProperties) {
				 if (roleProp.ShowAlways && !nodeRoleProperties.Contains(roleProp)) {
					 nodeRoleProperties.Add(roleProp);
				 }
			 }
			 return nodeRoleProperties;
		 }

		 public static List<INodeRoleProperties> GetNodeRoleProperties(Guid nodeTypeId, Guid nodeRoleId) {
			 return m_NodeTypeProperties.FindAll(
					delegate(INodeRoleProperties cp) {
						// The role id is only checked for entries matched through NodeTypeIdList;
						// direct and wildcard matches ignore it.
						return (cp.NodeTypeId == nodeTypeId) ||
							(cp.NodeTypeId.Equals(Guid.Empty) && cp.NodeTypeIdList == null) ||
							(cp.NodeTypeIdList != null && cp.NodeTypeIdList.Contains(nodeTypeId) && cp.NodeRoleId == nodeRoleId);
					}
			 );
		 }

	}
}
