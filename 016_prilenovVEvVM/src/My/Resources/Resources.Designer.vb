Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("prileno.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property CancelTaskPrivilege() As String
            Get
                Return ResourceManager.GetString("CancelTaskPrivilege", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CloneVMPrivilege() As String
            Get
                Return ResourceManager.GetString("CloneVMPrivilege", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ConvertToTemplate() As String
            Get
                Return ResourceManager.GetString("ConvertToTemplate", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ConvertToVM() As String
            Get
                Return ResourceManager.GetString("ConvertToVM", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CreateCollectorForEventsPrivilege() As String
            Get
                Return ResourceManager.GetString("CreateCollectorForEventsPrivilege", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CreateCollectorForTasksPrivilege() As String
            Get
                Return ResourceManager.GetString("CreateCollectorForTasksPrivilege", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CreateVMPrivilege() As String
            Get
                Return ResourceManager.GetString("CreateVMPrivilege", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CreateVMSnapshotPrivilege() As String
            Get
                Return ResourceManager.GetString("CreateVMSnapshotPrivilege", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property DeleteVMPrivilege() As String
            Get
                Return ResourceManager.GetString("DeleteVMPrivilege", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GetAlarmPrivilege() As String
            Get
                Return ResourceManager.GetString("GetAlarmPrivilege", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GuestConsoleInteractPrivilege() As String
            Get
                Return ResourceManager.GetString("GuestConsoleInteractPrivilege", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GuestRebootPrivilege() As String
            Get
                Return ResourceManager.GetString("GuestRebootPrivilege", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property GuestShutdownPrivilege() As String
            Get
                Return ResourceManager.GetString("GuestShutdownPrivilege", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property PauseVMPrivilege() As String
            Get
                Return ResourceManager.GetString("PauseVMPrivilege", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RefertToVMSnapshotPrivilege() As String
            Get
                Return ResourceManager.GetString("RefertToVMSnapshotPrivilege", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RelocateRunningVMPrivilege() As String
            Get
                Return ResourceManager.GetString("RelocateRunningVMPrivilege", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RelocateVMPrivilege() As String
            Get
                Return ResourceManager.GetString("RelocateVMPrivilege", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RemoveVMSnapshotPrivilege() As String
            Get
                Return ResourceManager.GetString("RemoveVMSnapshotPrivilege", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ResetVMPrivilege() As String
            Get
                Return ResourceManager.GetString("ResetVMPrivilege", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property RetrievePropertiesPrivilege() As String
            Get
                Return ResourceManager.GetString("RetrievePropertiesPrivilege", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property StartVMPrivilege() As String
            Get
                Return ResourceManager.GetString("StartVMPrivilege", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property StopVMPrivilege() As String
            Get
                Return ResourceManager.GetString("StopVMPrivilege", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
