/*
 * Describes one set of role properties: the node types and role it applies to, its data object,
 * and an editor control loaded by name from an assembly on first use. NodeRolePropertiesAccessor
 * matches entries through NodeTypeId, NodeTypeIdList and RolePropertiesId, so those must be set
 * before the entry is registered.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using CloudAdminAPI.Interfaces;

namespace CloudAdminAPI.DataObjects {
	public class NodeRoleProperties : INodeRoleProperties
	{
		 private Guid m_RolePropertiesId;
		 public Guid RolePropertiesId {
		  get {
		   return m_RolePropertiesId;
		  }
		  set {
		   m_RolePropertiesId = value;
		  }
		 }

		 private Guid m_NodeTypeId;
		 public Guid NodeTypeId {
		  get {
		   return m_NodeTypeId;
		  }
		  set {
		   m_NodeTypeId = value;
		  }
		 }

		 private List<Guid> m_NodeTypeIdList;
		 public List<Guid> NodeTypeIdList
		 {
			 get { return m_NodeTypeIdList; }
			 // Setting a non-empty list also copies its first id into NodeTypeId, so lookups that
			 // test NodeTypeId directly match that type too. An empty list leaves NodeTypeId
			 // unchanged.
			 set {
				 m_NodeTypeIdList = value;
				 if (value.Count>0) {
					 m_NodeTypeId = value[0];
				 }
			 }
		 }


		 private object m_PropertyDataObject;
		 public object PropertyDataObject {
		  get {
		   return m_PropertyDataObject;
		  }
		  set {
		   m_PropertyDataObject = value;
		  }
		 }

		 /// <summary>
		 /// Derived from the current data object, so it is null until PropertyDataObject is set.
		 /// </summary>
		 public Type PropertyDataType {
			 get {
				 if (m_PropertyDataObject!=null) return m_PropertyDataObject.GetType();
				 return null;
			 }

		 }

		 private Guid m_NodeRoleId;
		 public Guid NodeRoleId {
		  get {
		   return m_NodeRoleId;
		  }
		  set {
		   m_NodeRoleId = value;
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

		 private string m_PropertyControlFullname = String.Empty;
		 public string PropertyControlFullname {
		  get {
		   return m_PropertyControlFullname;
		  }
		  set {
		   m_PropertyControlFullname = value;
		  }
		 }

		 private string m_PropertyControlAssemblyName = String.Empty;
		 public string PropertyControlAssemblyName {
		  get {
		   return m_PropertyControlAssemblyName;
		  }
		  set {
		   m_PropertyControlAssemblyName = value;
		  }
		 }

		 private bool m_NotSelectable = false;
		 public bool NotSelectable {
			 get {
				 return m_NotSelectable;
			 }
			 set {
				 m_NotSelectable = value;
			 }
		 }

		 private IPropertiesControl m_PropertyControl;
		 /// <summary>
		 /// Built lazily: the assembly file named by PropertyControlAssemblyName is loaded from the
		 /// application startup folder, then PropertyControlFullname is instantiated from it.
		 /// </summary>
		 public IPropertiesControl PropertyControl {
		  get {
		   // With no type name configured, no assembly is touched and the result is null.
		   if (string.IsNullOrEmpty(m_PropertyControlFullname)) {
		    return null;
		   }

		   if (m_PropertyControl == null) {
		    Assembly controlAssembly = null;
		    try {
		     controlAssembly = Assembly.LoadFrom(Path.Combine(Application.StartupPath, m_PropertyControlAssemblyName));
		    } catch (Exception) {
		     MessageBox.Show("Error loading dll: " + m_PropertyControlAssemblyName);
		     return null;
		    }

		    object control = null;

		    try {
		     control = controlAssembly.CreateInstance(m_PropertyControlFullname);
		    } catch (Exception) {
		     MessageBox.Show("Error loading property control: " + m_PropertyControlFullname);
		     return null;
		    }

		    // CreateInstance gives null for an unknown type name. In that case, as for an object
		    // that does not implement IPropertiesControl, nothing is cached and null is returned.
		    if (typeof(IPropertiesControl).IsInstanceOfType(control)) {
		     m_PropertyControl = (IPropertiesControl)control;
		    }
		   }

		   return m_PropertyControl;
		  }
		 }

		 private PropertiesAllowedUsageTypes m_AllowedUsageType = PropertiesAllowedUsageTypes.DefaultInherit;
		 public PropertiesAllowedUsageTypes AllowedUsageType {
		  get {
		   return m_AllowedUsageType;
		  }
		  set {
		   m_AllowedUsageType = value;
		  }
		 }

		 private bool m_ShowAlways;
		 public bool ShowAlways {
		  get {
		   return m_ShowAlways;
		  }
		  set {
		   m_ShowAlways = value;
		  }
		 }

		 private int m_HelpTopicId;
		 public int HelpTopicId {
		  get {
		   return m_HelpTopicId;
		  }
		  set {
		   m_HelpTopicId = value;
		  }
		 }

		 int m_AllowedEnvironmentTypes = 7;
		 public int AllowedEnvironmentTypes
		 {
			 get { return m_AllowedEnvironmentTypes; }
			 set { m_AllowedEnvironmentTypes = value; }
		 }

		 Guid m_DoNotShowOnParentNodeRoleId = Guid.Empty;
		 public Guid ShowOnParentNodeRoleId {
			 get {
				 return m_ShowOnParentNodeRoleId;
			 }
			 set {
				 m_ShowOnParentNodeRoleId = value;
			 }
		 }

		 Guid m_ShowOnParentNodeRoleId = Guid.Empty;
		 public Guid DoNotShowOnParentNodeRoleId
		 {
			 get
			 {
				 return m_DoNotShowOnParentNodeRoleId;
			 }
			 set
			 {
				 m_DoNotShowOnParentNodeRoleId = value;
			 }
		 }
	}
}
