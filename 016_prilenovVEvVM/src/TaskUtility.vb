' Declares serializable exceptions derived from VEException and a cache class. Each exception adds
' identifying data: a managed object's type, value and name, or an object and the privilege
' lacking on it. Each offers the usual message and inner-exception constructor forms, with the
' extra fields set beside them and exposed read-only. The cache creates its six dictionaries once
' and always hands out those same instances, so callers fill and read them directly.
Imports prileno.VimCommonTypeConverter

#Region "Custom Exception classes"

''' <summary>
''' This class specifies a failure related to storage recommendation.
''' </summary>
<Serializable()> _
Public Class EsxStorageRecommendationFailedException
	Inherits VEException

	''' <summary>
	''' This type adds no state, so each constructor only forwards to the matching VEException form.
	''' </summary>
	Protected Sub New()
		MyBase.New()
	End Sub

	Public Sub New(ByVal message As String)
		MyBase.New(message)
	End Sub

	Public Sub New(ByVal message As String, ByVal innerException As Exception)
		MyBase.New(message, innerException)
	End Sub

	''' <summary>
	''' The runtime calls this form during deserialization; the serialized data is passed on to
	''' VEException.
	''' </summary>
	Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub

End Class

''' <summary>
''' This class specifies a failure to find a ManagedObject.
''' </summary>
<Serializable()> _
Public Class EsxManagedObjectNotFoundException
	Inherits VEException

	''' <summary>
	''' The type and value of the managed object reference that was not found; both are stored as
	''' given, including Nothing.
	''' </summary>
	Private m_ManagedObjectType As String
	Private m_ManagedObjectValue As String

	''' <summary>
	''' Both fields become String.Empty, so the properties return an empty string rather than
	''' Nothing for instances built this way.
	''' </summary>
	Protected Sub New()
		MyBase.New()
		m_ManagedObjectType = String.Empty
		m_ManagedObjectValue = String.Empty
	End Sub

	''' <summary>
	''' This form passes no message to the base and records only the object reference.
	''' </summary>
	Public Sub New(ByVal type As String, ByVal value As String)
		MyBase.New()
		m_ManagedObjectType = type
		m_ManagedObjectValue = value
	End Sub

	Public Sub New(ByVal type As String, ByVal value As String, ByVal message As String)
		MyBase.New(message)
		m_ManagedObjectType = type
		m_ManagedObjectValue = value
	End Sub

	Public Sub New(ByVal type As String, ByVal value As String, ByVal message As String, ByVal innerException As Exception)
		MyBase.New(message, innerException)
		m_ManagedObjectType = type
		m_ManagedObjectValue = value
	End Sub

	''' <summary>
	''' Only VEException reads the serialized data; this constructor sets neither field itself.
	''' </summary>
	Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub

	Public ReadOnly Property ManagedObjectValue() As String
		Get
			Return m_ManagedObjectValue
		End Get
	End Property

	Public ReadOnly Property ManagedObjectType() As String
		Get
			Return m_ManagedObjectType
		End Get
	End Property
End Class

''' <summary>
''' This class specifies a failure to load a ManagedObject.
''' </summary>
<Serializable()> _
Public Class ESXManagedObjectLoadFailedException
	Inherits VEException

	Private m_ManagedObjectType As String
	Private m_ManagedObjectValue As String
	''' <summary>
	''' The object's display name, added to the type and value pair.
	''' </summary>
	Private m_ManagedObjectName As String

	''' <summary>
	''' All three fields start as String.Empty so the properties never return Nothing for instances
	''' built this way.
	''' </summary>
	Protected Sub New()
		MyBase.New()
		m_ManagedObjectType = String.Empty
		m_ManagedObjectValue = String.Empty
		m_ManagedObjectName = String.Empty
	End Sub

	Public Sub New(ByVal type As String, ByVal value As String, ByVal name As String)
		MyBase.New()
		m_ManagedObjectType = type
		m_ManagedObjectValue = value
		m_ManagedObjectName = name
	End Sub

	Public Sub New(ByVal type As String, ByVal value As String, ByVal name As String, ByVal message As String)
		MyBase.New(message)
		m_ManagedObjectType = type
		m_ManagedObjectValue = value
		m_ManagedObjectName = name
	End Sub

	Public Sub New(ByVal type As String, ByVal value As String, ByVal name As String, ByVal message As String, ByVal innerException As Exception)
		MyBase.New(message, innerException)
		m_ManagedObjectType = type
		m_ManagedObjectValue = value
		m_ManagedObjectName = name
	End Sub

	Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub

	Public ReadOnly Property ManagedObjectValue() As String
		Get
			Return m_ManagedObjectValue
		End Get
	End Property

	Public ReadOnly Property ManagedObjectType() As String
		Get
			Return m_ManagedObjectType
		End Get
	End Property

	Public ReadOnly Property ManagedObjectName() As String
		Get
			Return m_ManagedObjectName
		End Get
	End Property
End Class

''' <summary>
''' This class spezifies the failure because of missing propagation of the needed privilege
''' </summary>
<Serializable()> _
Public Class EsxNoPermissionException
	Inherits VEException

	''' <summary>
	''' Describe which privilege was lacking on which object.
	''' </summary>
	Private m_ObjectType As String
	Private m_ObjectId As String
	Private m_PrivilegeId As String

	''' <summary>
	''' The fields start empty rather than Nothing, as in the other exceptions.
	''' </summary>
	Protected Sub New()
		MyBase.New()
		m_ObjectType = String.Empty
		m_ObjectId = String.Empty
		m_PrivilegeId = String.Empty
	End Sub

	Public Sub New(ByVal objectType As String, ByVal objectId As String, ByVal privilegeId As String)
		MyBase.New()
		m_ObjectType = objectType
		m_ObjectId = objectId
		m_PrivilegeId = privilegeId
	End Sub

	Public Sub New(ByVal objectType As String, ByVal objectId As String, ByVal privilegeId As String, ByVal message As String)
		MyBase.New(message)
		m_ObjectType = objectType
		m_ObjectId = objectId
		m_PrivilegeId = privilegeId
	End Sub

	Public Sub New(ByVal objectType As String, ByVal objectId As String, ByVal privilegeId As String, ByVal message As String, ByVal innerException As Exception)
		MyBase.New(message, innerException)
		m_ObjectType = objectType
		m_ObjectId = objectId
		m_PrivilegeId = privilegeId
	End Sub

	''' <summary>
	''' As in the other types, only VEException reads the serialized data.
	''' </summary>
	Protected Sub New(ByVal info As Runtime.Serialization.SerializationInfo, ByVal context As Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub

	Public ReadOnly Property ObjectId() As String
		Get
			Return m_ObjectId
		End Get
	End Property

	Public ReadOnly Property ObjectType() As String
		Get
			Return m_ObjectType
		End Get
	End Property

	Public ReadOnly Property PrivilegeId() As String
		Get
			Return m_PrivilegeId
		End Get
	End Property
End Class

#End Region

''' <summary>
''' Caches host summaries, datastore summaries, custom field definitions, and the names of VM
''' folders, resource pools and distributed port groups. Custom fields are keyed by Integer and
''' everything else by String.
''' </summary>
Friend Class EsxManagedObjectPropertyCache

	Private m_HostProperties As Dictionary(Of String, Vim25Api.HostListSummary)
	Private m_VmFolderNames As Dictionary(Of String, String)
	Private m_ResourcePoolNames As Dictionary(Of String, String)
	Private m_DatastoreSummaries As Dictionary(Of String, Vim25Api.DatastoreSummary)
	Private m_DistributedPortGroupNames As Dictionary(Of String, String)
	Private m_CustomFieldDefinitions As Dictionary(Of Integer, Vim25Api.CustomFieldDef)


	''' <summary>
	''' Initializes a new instance of the <see cref="EsxManagedObjectPropertyCache" /> class.
	''' </summary>
	Friend Sub New()
		' Every dictionary is created empty here, so the properties never return Nothing.
		MyBase.New()
		m_HostProperties = New Dictionary(Of String, Vim25Api.HostListSummary)
		m_VmFolderNames = New Dictionary(Of String, String)
		m_ResourcePoolNames = New Dictionary(Of String, String)
		m_DatastoreSummaries = New Dictionary(Of String, Vim25Api.DatastoreSummary)
		m_DistributedPortGroupNames = New Dictionary(Of String, String)
		m_CustomFieldDefinitions = New Dictionary(Of Integer, Vim25Api.CustomFieldDef)
	End Sub

	''' <summary>
	''' Returns the live dictionary, so callers' additions go straight into the cache; ReadOnly only
	''' stops the reference being replaced.
	''' </summary>
	Friend ReadOnly Property HostProperties() As Dictionary(Of String, Vim25Api.HostListSummary)
		Get
			Return m_HostProperties
		End Get
	End Property

	Friend ReadOnly Property VmFolderNames() As Dictionary(Of String, String)
		Get
			Return m_VmFolderNames
		End Get
	End Property

	Friend ReadOnly Property ResourcePoolNames() As Dictionary(Of String, String)
		Get
			Return m_ResourcePoolNames
		End Get
	End Property

	Friend ReadOnly Property DatastoreSummaries() As Dictionary(Of String, Vim25Api.DatastoreSummary)
		Get
			Return m_DatastoreSummaries
		End Get
	End Property

	Friend ReadOnly Property DistributedPortGroupNames() As Dictionary(Of String, String)
		Get
			Return m_DistributedPortGroupNames
		End Get
	End Property

	Friend ReadOnly Property CustomFieldDefinitions() As Dictionary(Of Integer, Vim25Api.CustomFieldDef)
		Get
			Return m_CustomFieldDefinitions
		End Get
	End Property
End Class
