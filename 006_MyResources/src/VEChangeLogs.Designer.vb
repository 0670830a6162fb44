Option Strict On
Option Explicit On


Namespace My.Resources
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class VEChangeLogs

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New()
        End Sub

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("prileno.vVEResources.VEChangeLogs", GetType(VEChangeLogs).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property CloneVMToTemplate() As String
            Get
                Return ResourceManager.GetString("CloneVMToTemplate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EnvironmentSettingChanged() As String
            Get
                Return ResourceManager.GetString("EnvironmentSettingChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GuestRebootComplete() As String
            Get
                Return ResourceManager.GetString("GuestRebootComplete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GuestShutdownComplete() As String
            Get
                Return ResourceManager.GetString("GuestShutdownComplete", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MachineSettingChanged() As String
            Get
                Return ResourceManager.GetString("MachineSettingChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TemplateChanged() As String
            Get
                Return ResourceManager.GetString("TemplateChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TemplateCloned() As String
            Get
                Return ResourceManager.GetString("TemplateCloned", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TemplateConvertInVM() As String
            Get
                Return ResourceManager.GetString("TemplateConvertInVM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TemplateCreated() As String
            Get
                Return ResourceManager.GetString("TemplateCreated", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TemplateSettingChanged() As String
            Get
                Return ResourceManager.GetString("TemplateSettingChanged", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VMAssigned() As String
            Get
                Return ResourceManager.GetString("VMAssigned", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VMCloned() As String
            Get
                Return ResourceManager.GetString("VMCloned", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VMConvertInTemplate() As String
            Get
                Return ResourceManager.GetString("VMConvertInTemplate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VMCreated() As String
            Get
                Return ResourceManager.GetString("VMCreated", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VMDeleted() As String
            Get
                Return ResourceManager.GetString("VMDeleted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VMMigrated() As String
            Get
                Return ResourceManager.GetString("VMMigrated", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VMPaused() As String
            Get
                Return ResourceManager.GetString("VMPaused", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VMRecessed() As String
            Get
                Return ResourceManager.GetString("VMRecessed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VMRemoveAssignment() As String
            Get
                Return ResourceManager.GetString("VMRemoveAssignment", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VMRepaired() As String
            Get
                Return ResourceManager.GetString("VMRepaired", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VMStarted() As String
            Get
                Return ResourceManager.GetString("VMStarted", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VMStopped() As String
            Get
                Return ResourceManager.GetString("VMStopped", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
