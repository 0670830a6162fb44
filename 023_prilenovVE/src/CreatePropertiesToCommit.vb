''' <summary>
''' Class for the options to create a new Virtual Machine or Template
''' </summary>
Public Class CreatePropertiesToCommit
	Implements ICloneable

	''' <summary>
	''' Most of these public fields are written as one SettingID/SettingValue row each by
	''' PropertiesInDataTable and read back by LoadProperties. SaveAsTemplateName, VMDescription and
	''' VMName are not among the rows written, so they do not come back from a store-and-load round
	''' trip.
	''' </summary>
	Public AddSCSIController As Boolean
	Public AlternateGuestName As String
	Public AttachFloppy As Boolean
	''' <summary>
	''' Stored as its numeric value with ToString("d") and read back with CByte. Its underlying
	''' values therefore have to fit in a byte for a stored row to load.
	''' </summary>
	Public CDRomType As CDRomTypes
	''' <summary>
	''' Saved as three rows: identifier, type name and name. When the field is Nothing, all three
	''' rows get empty strings.
	''' </summary>
	Public Cluster As VEStructureItem
	Public ConvertToTemplateAfterCreate As Boolean
	''' <summary>
	''' Saved as identifier and name only, with no type row. On load, a newly created item takes the
	''' Datacenter structure type from its constructor.
	''' </summary>
	Public Datacenter As VEStructureItem
	''' <summary>
	''' Saved like Cluster, as identifier, type name and name rows. On load, the type row is parsed
	''' back into MyType.
	''' </summary>
	Public Datastore As VEStructureItem
	Public EnvironmentID As Integer
	Public EnvironmentName As String
	Public GuestID As String
	Public GuestOsFamilyID As String
	Public Host As VEStructureItem
	Public IsCustomConfiguration As Boolean
	''' <summary>
	''' Clear sets 512. Initialize4VEType raises it to 1024 for VMware. It is written as text and
	''' read back through CInt.
	''' </summary>
	Public MemoryinMB As Long
	''' <summary>
	''' Keys are running positions 0, 1, 2… as assigned by Clone and LoadProperties.
	''' PropertiesInDataTable uses only the order of the values, not the keys.
	''' </summary>
	Public Networks As SortedList(Of Integer, NetworkAdapterOptions)
	Public PowerOnAfterCreate As Boolean
	Public ResourcePool As VEStructureItem
	Public SaveAsTemplateName As String
	Public SCSIControllerType As SCSIControllerTypes
	Public UseDefaultNetworkController As Boolean
	''' <summary>
	''' Saved numerically like CDRomType, using ToString("d") on write and CByte on read.
	''' </summary>
	Public VirtualDiskOption As VirtualDiskOptions

	Public VirtualProcessors As Integer
	''' <summary>
	''' Clear sets -1, and that value is written and read back unchanged as text.
	''' </summary>
	Public CoresPerSocket As Integer
	Public VMDescription As String
	Public VMFolder As VEStructureItem
	Public VMName As String

	''' <summary>
	''' Persisted under the CreateTemplatevQARouterDBIndex setting, not a setting named after this
	''' field.
	''' </summary>
	Public vQARouterIndex As Integer
	Public vQARouterName As String
	Public VideoRAM As Long
	''' <summary>
	''' Persisted under the CreateTemplateVideoRAMIsCustomized setting, and LoadProperties maps that
	''' setting back to this same field.
	''' </summary>
	Public VideoCardUseAutoDetect As Boolean
	Public UseDefaultVideoCardSettings As Boolean

	'Generic object to save multiple disk settings in case of multiple disk during the create operation
	Public Disks As SortedList(Of Integer, CreateDiskOptions)

	'MicrosoftSpecific settings
	Public SCVMMStoreInLibrary As Boolean = False
	''' <summary>
	''' PropertiesInDataTable writes Nothing as an empty string. After a round trip this field is
	''' therefore String.Empty rather than Nothing.
	''' </summary>
	Public SCVMMFilePath As String = Nothing
	Public SCVMMAddPathToList As Boolean = False
	Public SCVMMPinToPath As Boolean = False

	''' <summary>
	''' Clear() leaves this field alone; only Initialize4VEType and Clone set it within this class.
	''' LoadProperties passes it to CreateDiskOptions, so set it before loading any disk rows.
	''' </summary>
	Public VEType As VirtualEnvironmentType
	''' <summary>
	''' Written by enum name and parsed back by name with Enum.Parse. Clear resets it to Unknown.
	''' </summary>
	Public VEVersion As VirtualEnvironmentVersion

	''' <summary>
	''' Set all Property Values at class initialize
	''' </summary>
	Public Sub New()
		' Clear() does not assign VEType, so an object built this way keeps VEType at its type
		' default until Initialize4VEType, Clone or a caller sets it.
		Me.Clear()
	End Sub

	''' <summary>
	''' Set all Property Values at class initialize for the specific VE type
	''' </summary>
	Public Sub New(VEType As VirtualEnvironmentType)
		' Goes through Clear(VEType), which calls Initialize4VEType. The new object gets both the
		' neutral defaults and the type-specific ones, with VEType set.
		Me.Clear(VEType)
	End Sub

	''' <summary>
	''' Clear objects to have default values
	''' </summary>
	Public Sub Clear()
		' Resets every stored setting to a neutral value, including Unknown for VEVersion.
		' GuestOsFamilyID is not assigned here, so it keeps whatever value it had.
		Me.AddSCSIController = False
		Me.AttachFloppy = False
		Me.AlternateGuestName = String.Empty
		Me.CDRomType = CDRomTypes.NoCDRomDVDDrive
		Me.Cluster = Nothing
		Me.ConvertToTemplateAfterCreate = False
		Me.Datacenter = Nothing
		Me.Datastore = Nothing
		Me.EnvironmentID = 0
		Me.EnvironmentName = String.Empty
		Me.GuestID = String.Empty
		Me.Host = Nothing
		Me.IsCustomConfiguration = False
		Me.MemoryinMB = 512L
		' Networks and Disks become Nothing rather than empty lists. Clone, PropertiesInDataTable
		' and LoadProperties all treat Nothing as having no entries, and LoadProperties creates
		' the lists when the first matching row appears.
		Me.Networks = Nothing
		Me.PowerOnAfterCreate = False
		Me.ResourcePool = Nothing
		Me.SaveAsTemplateName = String.Empty
		Me.SCSIControllerType = SCSIControllerTypes.None
		Me.UseDefaultNetworkController = False
		Me.VirtualDiskOption = VirtualDiskOptions.None
		Me.VirtualProcessors = 1
		Me.CoresPerSocket = -1
		Me.VMDescription = String.Empty
		Me.VMFolder = Nothing
		Me.VMName = String.Empty
		Me.vQARouterIndex = 0
		Me.vQARouterName = String.Empty
		Me.VideoRAM = 0
		Me.VideoCardUseAutoDetect = False
		Me.UseDefaultVideoCardSettings = False
		Me.Disks = Nothing

		Me.SCVMMStoreInLibrary = False
		Me.SCVMMFilePath = Nothing
		Me.SCVMMAddPathToList = False
		Me.SCVMMPinToPath = False

		VEVersion = VirtualEnvironmentVersion.Unknown
	End Sub

	''' <summary>
	''' Clear objects to set default values for the specific VE type
	''' </summary>
	Public Sub Clear(VEType As VirtualEnvironmentType)
		' Unlike the parameterless Clear, this overload also sets VEType and applies that type's
		' defaults.
		Me.Initialize4VEType(VEType)
	End Sub

	''' <summary>
	''' Clone (copy) this object
	''' </summary>
	Public Function Clone() As Object Implements System.ICloneable.Clone
		' The result starts from New, which calls Clear. Any field not assigned below keeps
		' Clear's default, and structure items left Nothing in the source stay Nothing in the
		' copy.
		Dim result As New CreatePropertiesToCommit
		With result
			.AddSCSIController = Me.AddSCSIController
			.AlternateGuestName = Me.AlternateGuestName
			.AttachFloppy = Me.AttachFloppy
			.CDRomType = Me.CDRomType

			If Me.Cluster IsNot Nothing Then
				' Each structure item is taken through its own Copy, and only when it is set. A
				' Nothing item is skipped, because calling Copy on it would fail.
				.Cluster = Me.Cluster.Copy
			End If
			.ConvertToTemplateAfterCreate = Me.ConvertToTemplateAfterCreate
			If Me.Datacenter IsNot Nothing Then
				.Datacenter = Me.Datacenter.Copy
			End If
			If Me.Datastore IsNot Nothing Then
				.Datastore = Me.Datastore.Copy
			End If

			.EnvironmentID = Me.EnvironmentID
			.EnvironmentName = Me.EnvironmentName
			.GuestID = Me.GuestID
			.GuestOsFamilyID = Me.GuestOsFamilyID

			If Me.Host IsNot Nothing Then
				.Host = Me.Host.Copy
			End If
			.IsCustomConfiguration = Me.IsCustomConfiguration
			.MemoryinMB = Me.MemoryinMB
			If Me.Networks IsNot Nothing Then
				' The new list is filled in the source's key order, with keys taken from the
				' growing Count. Source keys 2 and 5 therefore become 0 and 1 in the clone.
				.Networks = New SortedList(Of Integer, NetworkAdapterOptions)
				Dim myNetworkAdapterOptions As NetworkAdapterOptions
				For Each myNetworkAdapterOptions In Me.Networks.Values
					.Networks.Add(.Networks.Count, myNetworkAdapterOptions.Copy)
				Next
			End If
			.PowerOnAfterCreate = Me.PowerOnAfterCreate

			If Me.ResourcePool IsNot Nothing Then
				.ResourcePool = Me.ResourcePool.Copy
			End If

			.SaveAsTemplateName = Me.SaveAsTemplateName
			.SCSIControllerType = Me.SCSIControllerType
			.UseDefaultNetworkController = Me.UseDefaultNetworkController
			.VirtualDiskOption = Me.VirtualDiskOption
			.VirtualProcessors = Me.VirtualProcessors
			.CoresPerSocket = Me.CoresPerSocket
			.VMDescription = Me.VMDescription
			If Me.VMFolder IsNot Nothing Then
				.VMFolder = Me.VMFolder.Copy
			End If
			.VMName = Me.VMName
			.vQARouterIndex = Me.vQARouterIndex
			.vQARouterName = Me.vQARouterName
			.VideoRAM = Me.VideoRAM
			.VideoCardUseAutoDetect = Me.VideoCardUseAutoDetect
			.UseDefaultVideoCardSettings = Me.UseDefaultVideoCardSettings
			'Generic object to save multiple disk settings in case of multiple disk during the create operation
			If Me.Disks IsNot Nothing Then
				' Re-indexed the same way as Networks. For example, source keys 1, 3 and 4 become
				' 0, 1 and 2.
				.Disks = New SortedList(Of Integer, CreateDiskOptions)
				Dim myCreateDiskOptions As CreateDiskOptions
				For Each myCreateDiskOptions In Me.Disks.Values
					.Disks.Add(.Disks.Count, myCreateDiskOptions.Copy)
				Next
			End If
			'MicrosoftSpecific settings
			.SCVMMStoreInLibrary = Me.SCVMMStoreInLibrary
			.SCVMMFilePath = Me.SCVMMFilePath
			.SCVMMAddPathToList = Me.SCVMMAddPathToList
			.SCVMMPinToPath = Me.SCVMMPinToPath

			' Copied explicitly because the New call above leaves VEType at its type default.
			.VEType = Me.VEType
			.VEVersion = Me.VEVersion

		End With
		Return result
	End Function

	''' <summary>
	''' Clone (copy) this object
	''' </summary>
	Public Function Copy() As CreatePropertiesToCommit
		' A typed wrapper around Clone, so callers need no cast from Object.
		Return CType(Me.Clone, CreatePropertiesToCommit)
	End Function

#Region "Store Creation Options"

	''' <summary>
	''' Set the default values for the specific VE type
	''' </summary>
	Public Sub Initialize4VEType(VEType As VirtualEnvironmentType)

		' Clear runs first so that values from an earlier configuration are not carried over.
		' VEType is assigned afterwards, and Clear does not touch it.
		Me.Clear()
		Me.VEType = VEType
		Select Case VEType
			Case VirtualEnvironmentType.VMware
				' VMware defaults: this guest ID, 1024 MB of memory, an LSI Logic SAS SCSI
				' controller with AddSCSIController set, a new virtual disk, an IDE CD-ROM, 4 for
				' VideoRAM, and the default network controller and video card settings.
				Me.GuestID = "winNetStandardGuest"
				Me.MemoryinMB = 1024
				Me.SCSIControllerType = SCSIControllerTypes.LSILogicSAS
				Me.UseDefaultNetworkController = True
				Me.VirtualDiskOption = VirtualDiskOptions.CreateNewVirtualDisk
				Me.VirtualProcessors = 1
				Me.VideoRAM = 4
				Me.UseDefaultVideoCardSettings = True

				Me.CDRomType = CDRomTypes.IDE
				Me.AttachFloppy = False
				Me.AddSCSIController = True
			' The SCVMM values here are the same ones Clear already set. Any VEType not listed
			' keeps only Clear's defaults plus the VEType assigned above.
			Case VirtualEnvironmentType.Microsoft
				'MicrosoftSpecific settings
				Me.SCVMMStoreInLibrary = False
				Me.SCVMMFilePath = Nothing
				Me.SCVMMAddPathToList = False
				Me.SCVMMPinToPath = False

		End Select

	End Sub

	''' <summary>
	''' Adds the settings as rows to the specified DataTable to be stored in the database
	''' </summary>
	Public Sub PropertiesInDataTable(ByRef Table As DataTable, ObjectID As Integer, VEType As VirtualEnvironmentType, currentUserFullName As String)
		' A Nothing table returns at once, adding no rows and raising no error.
		If Table Is Nothing Then
			Exit Sub
		End If
		Dim myDataRow As DataRow
		' Row IDs start at -500000 and rise by one per row, so the first row gets -500000, the
		' next -499999, and so on. They are unique within one call, but every call starts again
		' from the same value.
		Dim myID As Integer = -500000
		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		' The VEType column comes from the parameter, not from Me.VEType. LoadProperties never
		' reads this column back.
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		' A marker row with the fixed value 1. LoadProperties has no case for this SettingID, so
		' it is skipped on load.
		myDataRow("SettingID") = VESettings.CreateTemplateSettings
		myDataRow("SettingValue") = 1
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateIsCustomConfiguration
		' Booleans are written through BooleanToString and read back with StringToBoolean, so
		' those two helpers have to stay matched.
		myDataRow("SettingValue") = VELogicHelperClass.BooleanToString(Me.IsCustomConfiguration)
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateAlternateGuestName
		myDataRow("SettingValue") = Me.AlternateGuestName
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateClusterIdentifier
		' A Nothing Cluster writes empty strings for its identifier, type and name rows, so the
		' number of rows does not depend on which items are set.
		If Me.Cluster IsNot Nothing Then
			myDataRow("SettingValue") = Me.Cluster.Identifier
		Else
			myDataRow("SettingValue") = String.Empty
		End If
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateClusterType
		If Me.Cluster IsNot Nothing Then
			' Writes the enum member name, which LoadProperties parses back case-insensitively.
			myDataRow("SettingValue") = Me.Cluster.MyType.ToString
		Else
			myDataRow("SettingValue") = String.Empty
		End If
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateClusterName
		If Me.Cluster IsNot Nothing Then
			myDataRow("SettingValue") = Me.Cluster.Name
		Else
			myDataRow("SettingValue") = String.Empty
		End If
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1


		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateConvertToTemplateAfterCreate
		myDataRow("SettingValue") = VELogicHelperClass.BooleanToString(Me.ConvertToTemplateAfterCreate)
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateDatacenterIdentifier
		If Me.Datacenter IsNot Nothing Then
			myDataRow("SettingValue") = Me.Datacenter.Identifier
		Else
			myDataRow("SettingValue") = String.Empty
		End If
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateDatacenterName
		If Me.Datacenter IsNot Nothing Then
			myDataRow("SettingValue") = Me.Datacenter.Name
		Else
			myDataRow("SettingValue") = String.Empty
		End If
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateDatastoreIdentifier
		If Me.Datastore IsNot Nothing Then
			myDataRow("SettingValue") = Me.Datastore.Identifier
		Else
			myDataRow("SettingValue") = String.Empty
		End If
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateDatastoreName
		If Me.Datastore IsNot Nothing Then
			myDataRow("SettingValue") = Me.Datastore.Name
		Else
			myDataRow("SettingValue") = String.Empty
		End If
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateDatastoreType
		If Me.Datastore IsNot Nothing Then
			myDataRow("SettingValue") = Me.Datastore.MyType.ToString
		Else
			myDataRow("SettingValue") = String.Empty
		End If
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateEnvironmentID
		myDataRow("SettingValue") = Me.EnvironmentID.ToString
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateEnvironmentName
		myDataRow("SettingValue") = Me.EnvironmentName
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateGuestID
		myDataRow("SettingValue") = Me.GuestID
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateGuestType
		' The If() fallback writes an empty string when the field is Nothing. Clear never assigns
		' this field, so it can still be Nothing here.
		myDataRow("SettingValue") = If(Me.GuestOsFamilyID, String.Empty)
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateHostIdentifier
		If Me.Host IsNot Nothing Then
			myDataRow("SettingValue") = Me.Host.Identifier
		Else
			myDataRow("SettingValue") = String.Empty
		End If
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateHostName
		If Me.Host IsNot Nothing Then
			myDataRow("SettingValue") = Me.Host.Name
		Else
			myDataRow("SettingValue") = String.Empty
		End If
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateMemoryinMB
		myDataRow("SettingValue") = Me.MemoryinMB.ToString
		myDataRow("ModifiedFrom") = currentUserFullName
		' myID is not incremented after this row. The network loop increments before each of its
		' rows, and the line after the loop increments once more. If memory gets ID X, two
		' adapters get X+1 and X+2 and the power-on row gets X+3; with no adapters, the power-on
		' row gets X+1.
		Table.Rows.Add(myDataRow)

		If Networks IsNot Nothing Then
			Dim NetworkController As Integer = 0
			Dim myNetworkAdapterOptions As NetworkAdapterOptions
			For Each myNetworkAdapterOptions In Networks.Values
				NetworkController += 1
				myID += 1
				myDataRow = Table.NewRow
				myDataRow("ID") = myID
				myDataRow("VEType") = VEType
				myDataRow("ObjectID") = ObjectID
				' The counter maps adapters to CreateTemplateNetworkController1 to 4 by their
				' position in the sorted list's key order, not by their keys.
				Select Case NetworkController
					Case 1 : myDataRow("SettingID") = VESettings.CreateTemplateNetworkController1
					Case 2 : myDataRow("SettingID") = VESettings.CreateTemplateNetworkController2
					Case 3 : myDataRow("SettingID") = VESettings.CreateTemplateNetworkController3
					Case 4 : myDataRow("SettingID") = VESettings.CreateTemplateNetworkController4
				End Select
				' Each adapter is saved through its ToString text. LoadProperties rebuilds it with
				' FromString.
				myDataRow("SettingValue") = myNetworkAdapterOptions.ToString
				myDataRow("ModifiedFrom") = currentUserFullName
				Table.Rows.Add(myDataRow)
			Next
		End If
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplatePowerOnAfterCreate
		myDataRow("SettingValue") = VELogicHelperClass.BooleanToString(Me.PowerOnAfterCreate)
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateResourcePoolIdentifier
		If Me.ResourcePool IsNot Nothing Then
			myDataRow("SettingValue") = Me.ResourcePool.Identifier
		Else
			myDataRow("SettingValue") = String.Empty
		End If
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateResourcePoolName
		If Me.ResourcePool IsNot Nothing Then
			myDataRow("SettingValue") = Me.ResourcePool.Name
		Else
			myDataRow("SettingValue") = String.Empty
		End If
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateSCSIControllerType
		' "d" writes the numeric value of the enum, matching the CByte conversion in
		' LoadProperties.
		myDataRow("SettingValue") = Me.SCSIControllerType.ToString("d")
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateUseDefaultNetworkController
		myDataRow("SettingValue") = VELogicHelperClass.BooleanToString(Me.UseDefaultNetworkController)
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateVirtualDiskOption
		myDataRow("SettingValue") = Me.VirtualDiskOption.ToString("d")
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateVirtualProcessors
		myDataRow("SettingValue") = Me.VirtualProcessors.ToString
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateCoresPerSocket
		myDataRow("SettingValue") = Me.CoresPerSocket.ToString
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateVMFolderIdentifier
		If Me.VMFolder IsNot Nothing Then
			myDataRow("SettingValue") = Me.VMFolder.Identifier
		Else
			myDataRow("SettingValue") = String.Empty
		End If
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateVMFolderName
		If Me.VMFolder IsNot Nothing Then
			myDataRow("SettingValue") = Me.VMFolder.Name
		Else
			myDataRow("SettingValue") = String.Empty
		End If
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplatevQARouterDBIndex
		myDataRow("SettingValue") = Me.vQARouterIndex.ToString
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplatevQARouterName
		myDataRow("SettingValue") = Me.vQARouterName
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateVideoRAMIsCustomized
		' The auto-detect flag is stored under the VideoRAMIsCustomized setting.
		myDataRow("SettingValue") = VELogicHelperClass.BooleanToString(Me.VideoCardUseAutoDetect)
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateVideoRAM
		myDataRow("SettingValue") = Me.VideoRAM.ToString
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateUseDefaultVideoCardSettings
		myDataRow("SettingValue") = VELogicHelperClass.BooleanToString(Me.UseDefaultVideoCardSettings)
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateAttachFloppy
		myDataRow("SettingValue") = VELogicHelperClass.BooleanToString(Me.AttachFloppy)
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateCDRomType
		myDataRow("SettingValue") = Me.CDRomType.ToString("d")
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)
		myID += 1

		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.CreateTemplateAddSCSIController
		myDataRow("SettingValue") = VELogicHelperClass.BooleanToString(Me.AddSCSIController)
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)

		' Disk rows use the same pattern as network rows. IDs advance before each row, disks map
		' to CreateTemplateDisk1 to 4 by position, and the version row below advances once more
		' after the loop.
		If Me.Disks IsNot Nothing Then
			Dim Disk As Integer = 0
			Dim myObject As CreateDiskOptions
			For Each myObject In Me.Disks.Values
				Disk += 1
				myID += 1

				myDataRow = Table.NewRow
				myDataRow("ID") = myID
				myDataRow("VEType") = VEType
				myDataRow("ObjectID") = ObjectID
				Select Case Disk
					Case 1 : myDataRow("SettingID") = VESettings.CreateTemplateDisk1
					Case 2 : myDataRow("SettingID") = VESettings.CreateTemplateDisk2
					Case 3 : myDataRow("SettingID") = VESettings.CreateTemplateDisk3
					Case 4 : myDataRow("SettingID") = VESettings.CreateTemplateDisk4
				End Select
				' Each disk is saved through its ToString text. LoadProperties reverses this with
				' FromString, passing in the current VEType.
				myDataRow("SettingValue") = myObject.ToString
				myDataRow("ModifiedFrom") = currentUserFullName
				Table.Rows.Add(myDataRow)
			Next
		End If

		myID += 1
		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		' Written by name, since VEVersion.ToString returns the enum member name.
		myDataRow("SettingID") = VESettings.VEVersion
		myDataRow("SettingValue") = VEVersion.ToString
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)

		'MicrosoftSpecific settings
		myID += 1
		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.SCVMMStoreInLibrary
		myDataRow("SettingValue") = VELogicHelperClass.BooleanToString(Me.SCVMMStoreInLibrary)
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)

		myID += 1
		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.SCVMMAddPathToList
		myDataRow("SettingValue") = VELogicHelperClass.BooleanToString(Me.SCVMMAddPathToList)
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)

		myID += 1
		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.SCVMMPinToPath
		myDataRow("SettingValue") = VELogicHelperClass.BooleanToString(Me.SCVMMPinToPath)
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)

		myID += 1
		myDataRow = Table.NewRow
		myDataRow("ID") = myID
		myDataRow("VEType") = VEType
		myDataRow("ObjectID") = ObjectID
		myDataRow("SettingID") = VESettings.SCVMMFilePath
		' A Nothing path is written as an empty string.
		myDataRow("SettingValue") = If(Me.SCVMMFilePath, String.Empty)
		myDataRow("ModifiedFrom") = currentUserFullName
		Table.Rows.Add(myDataRow)

	End Sub

	''' <summary>
	''' Load settings from the specified Dataset
	''' </summary>
	Public Sub LoadProperties(Data As DataSet)
		' When Data is Nothing or has no tables, the method returns and the object is left
		' unchanged. Only the first table is read.
		If Data IsNot Nothing Then
			If Data.Tables.Count = 0 Then
				Exit Sub
			End If
			' The empty filter selects all rows, sorted by ascending SettingID. That order decides
			' which disk and adapter rows are appended to the lists first, and so which positions
			' they get.
			LoadProperties(Data.Tables(0).Select(String.Empty, "SettingID ASC"))
		End If
	End Sub

	''' <summary>
	''' Load settings from the specified DataRows
	''' </summary>
	Public Sub LoadProperties(Settings As DataRow())

		' These two working objects are reused for every network or disk row. Each row refills
		' them and stores their Copy, never the working object itself.
		Dim myNetworkOptions As New NetworkAdapterOptions
		Dim myDiskOptions As New CreateDiskOptions(Me.VEType)

		Dim myDataRow As DataRow
		' Nothing is cleared before reading. Fields with no matching row keep their current
		' values, and existing Networks or Disks lists are appended to, with keys continuing from
		' Count.
		For Each myDataRow In Settings
			' SettingID is converted with CInt. Rows whose SettingID matches no case, such as the
			' CreateTemplateSettings marker row, are ignored.
			Select Case CInt(myDataRow("SettingID"))
				Case VESettings.CreateTemplateAlternateGuestName : Me.AlternateGuestName = myDataRow("SettingValue").ToString
				Case VESettings.CreateTemplateClusterIdentifier
					' The item is created on first need, with an empty identifier and name and the
					' matching structure type. This lets the identifier, type and name rows arrive
					' in any order and fill the same item.
					If Me.Cluster Is Nothing Then
						Me.Cluster = New VEStructureItem(String.Empty, String.Empty, VEStructureTypes.Cluster)
					End If
					Me.Cluster.Identifier = myDataRow("SettingValue").ToString
				Case VESettings.CreateTemplateClusterType
					If Me.Cluster Is Nothing Then
						Me.Cluster = New VEStructureItem(String.Empty, String.Empty, VEStructureTypes.Cluster)
					End If
					' Parsed case-insensitively because of the True argument. The result replaces
					' the Cluster type set by the constructor.
					Me.Cluster.MyType = System.Enum.Parse(GetType(VEStructureTypes), myDataRow("SettingValue").ToString, True)
				Case VESettings.CreateTemplateClusterName
					If Me.Cluster Is Nothing Then
						Me.Cluster = New VEStructureItem(String.Empty, String.Empty, VEStructureTypes.Cluster)
					End If
					Me.Cluster.Name = myDataRow("SettingValue").ToString
				Case VESettings.CreateTemplateConvertToTemplateAfterCreate : Me.ConvertToTemplateAfterCreate = VELogicHelperClass.StringToBoolean(myDataRow("SettingValue").ToString)
				Case VESettings.CreateTemplateDatacenterIdentifier
					If Me.Datacenter Is Nothing Then
						Me.Datacenter = New VEStructureItem(String.Empty, String.Empty, VEStructureTypes.Datacenter)
					End If
					Me.Datacenter.Identifier = myDataRow("SettingValue").ToString
				Case VESettings.CreateTemplateDatacenterName
					If Me.Datacenter Is Nothing Then
						Me.Datacenter = New VEStructureItem(String.Empty, String.Empty, VEStructureTypes.Datacenter)
					End If
					Me.Datacenter.Name = myDataRow("SettingValue").ToString
				Case VESettings.CreateTemplateDatastoreIdentifier
					If Me.Datastore Is Nothing Then
						Me.Datastore = New VEStructureItem(String.Empty, String.Empty, VEStructureTypes.Datastore)
					End If
					Me.Datastore.Identifier = myDataRow("SettingValue").ToString
				Case VESettings.CreateTemplateDatastoreName
					If Me.Datastore Is Nothing Then
						Me.Datastore = New VEStructureItem(String.Empty, String.Empty, VEStructureTypes.Datastore)
					End If
					Me.Datastore.Name = myDataRow("SettingValue").ToString
				Case VESettings.CreateTemplateDatastoreType
					If Me.Datastore Is Nothing Then
						Me.Datastore = New VEStructureItem(String.Empty, String.Empty, VEStructureTypes.Datastore)
					End If
					' This parse has no ignoreCase argument, so the stored name must match the
					' enum member's casing exactly.
					Me.Datastore.MyType = System.Enum.Parse(GetType(vVE.VEStructureTypes), myDataRow("SettingValue").ToString)
				Case VESettings.CreateTemplateEnvironmentID : Me.EnvironmentID = CInt(myDataRow("SettingValue"))
				Case VESettings.CreateTemplateEnvironmentName : Me.EnvironmentName = myDataRow("SettingValue").ToString
				Case VESettings.CreateTemplateGuestID : Me.GuestID = myDataRow("SettingValue").ToString
				Case VESettings.CreateTemplateGuestType : Me.GuestOsFamilyID = myDataRow("SettingValue").ToString
				Case VESettings.CreateTemplateHostIdentifier
					If Me.Host Is Nothing Then
						Me.Host = New VEStructureItem(String.Empty, String.Empty, VEStructureTypes.HostSystem)
					End If
					Me.Host.Identifier = myDataRow("SettingValue").ToString
				Case VESettings.CreateTemplateHostName
					If Me.Host Is Nothing Then
						Me.Host = New VEStructureItem(String.Empty, String.Empty, VEStructureTypes.HostSystem)
					End If
					Me.Host.Name = myDataRow("SettingValue").ToString
				Case VESettings.CreateTemplateIsCustomConfiguration : Me.IsCustomConfiguration = VELogicHelperClass.StringToBoolean(myDataRow("SettingValue").ToString)
				' The value is converted with CInt before it is assigned to the Long field.
				Case VESettings.CreateTemplateMemoryinMB : Me.MemoryinMB = CInt(myDataRow("SettingValue"))
				Case VESettings.CreateTemplateNetworkController1, VESettings.CreateTemplateNetworkController2, VESettings.CreateTemplateNetworkController3, VESettings.CreateTemplateNetworkController4
					If Me.Networks Is Nothing Then
						Me.Networks = New SortedList(Of Integer, NetworkAdapterOptions)
					End If
					' The working object is cleared, filled from the stored text, and then its
					' Copy is added. Using Count as the key gives adapters the keys 0, 1, 2 in the
					' order their rows are read.
					myNetworkOptions.Clear()
					myNetworkOptions.FromString(myDataRow("SettingValue").ToString)
					Me.Networks.Add(Me.Networks.Count, myNetworkOptions.Copy)

				Case VESettings.CreateTemplatePowerOnAfterCreate : Me.PowerOnAfterCreate = VELogicHelperClass.StringToBoolean(myDataRow("SettingValue").ToString)
				Case VESettings.CreateTemplateResourcePoolIdentifier
					If Me.ResourcePool Is Nothing Then
						Me.ResourcePool = New VEStructureItem(String.Empty, String.Empty, VEStructureTypes.ResourcePool)
					End If
					Me.ResourcePool.Identifier = myDataRow("SettingValue").ToString
				Case VESettings.CreateTemplateResourcePoolName
					If Me.ResourcePool Is Nothing Then
						Me.ResourcePool = New VEStructureItem(String.Empty, String.Empty, VEStructureTypes.ResourcePool)
					End If
					Me.ResourcePool.Name = myDataRow("SettingValue").ToString
				Case VESettings.CreateTemplateSCSIControllerType
					' CByte converts the numeric text written with ToString("d") back into the
					' enum value.
					Me.SCSIControllerType = CByte(myDataRow("SettingValue"))
				Case VESettings.CreateTemplateUseDefaultNetworkController : Me.UseDefaultNetworkController = VELogicHelperClass.StringToBoolean(myDataRow("SettingValue").ToString)
				Case VESettings.CreateTemplateVirtualDiskOption
					Me.VirtualDiskOption = CByte(myDataRow("SettingValue"))
				Case VESettings.CreateTemplateVirtualProcessors : Me.VirtualProcessors = CInt(myDataRow("SettingValue"))
				Case VESettings.CreateTemplateCoresPerSocket : Me.CoresPerSocket = CInt(myDataRow("SettingValue"))
				Case VESettings.CreateTemplateVMFolderIdentifier
					If Me.VMFolder Is Nothing Then
						Me.VMFolder = New VEStructureItem(String.Empty, String.Empty, VEStructureTypes.VMFolder)
					End If
					Me.VMFolder.Identifier = myDataRow("SettingValue").ToString
				Case VESettings.CreateTemplateVMFolderName
					If Me.VMFolder Is Nothing Then
						Me.VMFolder = New VEStructureItem(String.Empty, String.Empty, VEStructureTypes.VMFolder)
					End If
					Me.VMFolder.Name = myDataRow("SettingValue").ToString
				Case VESettings.CreateTemplatevQARouterDBIndex : Me.vQARouterIndex = CInt(myDataRow("SettingValue"))
				Case VESettings.CreateTemplatevQARouterName : Me.vQARouterName = myDataRow("SettingValue").ToString
				Case VESettings.CreateTemplateUseDefaultVideoCardSettings : Me.UseDefaultVideoCardSettings = VELogicHelperClass.StringToBoolean(myDataRow("SettingValue").ToString)
				' The VideoRAMIsCustomized setting fills VideoCardUseAutoDetect, mirroring the
				' write side.
				Case VESettings.CreateTemplateVideoRAMIsCustomized : Me.VideoCardUseAutoDetect = VELogicHelperClass.StringToBoolean(myDataRow("SettingValue").ToString)
				Case VESettings.CreateTemplateVideoRAM : Me.VideoRAM = CLng(myDataRow("SettingValue"))
				Case VESettings.CreateTemplateAttachFloppy : Me.AttachFloppy = VELogicHelperClass.StringToBoolean(myDataRow("SettingValue").ToString)
				Case VESettings.CreateTemplateCDRomType : Me.CDRomType = CByte(myDataRow("SettingValue"))
				Case VESettings.CreateTemplateAddSCSIController : Me.AddSCSIController = VELogicHelperClass.StringToBoolean(myDataRow("SettingValue").ToString)
				Case VESettings.CreateTemplateDisk1, VESettings.CreateTemplateDisk2, VESettings.CreateTemplateDisk3, VESettings.CreateTemplateDisk4
					If Me.Disks Is Nothing Then
						Me.Disks = New SortedList(Of Integer, CreateDiskOptions)
					End If
					' Clear and FromString both receive the current VEType, so the parsed disk
					' follows the rules for that virtual environment type.
					myDiskOptions.Clear(Me.VEType)
					myDiskOptions.FromString(myDataRow("SettingValue").ToString, Me.VEType)
					Me.Disks.Add(Me.Disks.Count, myDiskOptions.Copy)

				Case VESettings.SCVMMStoreInLibrary : Me.SCVMMStoreInLibrary = VELogicHelperClass.StringToBoolean(myDataRow("SettingValue").ToString)
				Case VESettings.SCVMMAddPathToList : Me.SCVMMAddPathToList = VELogicHelperClass.StringToBoolean(myDataRow("SettingValue").ToString)
				Case VESettings.SCVMMPinToPath : Me.SCVMMPinToPath = VELogicHelperClass.StringToBoolean(myDataRow("SettingValue").ToString)
				Case VESettings.SCVMMFilePath : Me.SCVMMFilePath = myDataRow("SettingValue").ToString
				' Parsed by member name, matching the VEVersion.ToString text that
				' PropertiesInDataTable writes.
				Case VESettings.VEVersion : Me.VEVersion = CType([Enum].Parse(GetType(VirtualEnvironmentVersion), myDataRow("SettingValue").ToString), VirtualEnvironmentVersion)

			End Select

		Next

	End Sub
#End Region


End Class
