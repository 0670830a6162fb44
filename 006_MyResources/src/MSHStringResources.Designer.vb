Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Partial Friend Class MSHStringResources
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("prileno.vVEResources.MSHStringResources", GetType(MSHStringResources).Assembly)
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
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10200() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10200", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10201() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10201", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10202() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10202", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10203() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10203", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10204() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10204", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10205() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10205", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10206() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10206", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10207() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10207", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10208() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10208", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10209() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10209", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10210() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10210", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10211() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10211", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10212() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10212", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10213() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10213", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10214() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10214", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10215() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10215", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10216() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10216", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10217() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10217", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10218() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10218", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10219() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10219", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10220() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10220", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10221() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10221", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10222() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10222", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10223() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10223", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10400() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10400", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10401() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10401", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10402() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10402", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10403() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10403", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10404() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10404", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10405() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10405", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10406() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10406", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10407() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10407", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10409() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10409", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10410() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10410", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10411() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10411", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10412() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10412", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10413() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10413", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10414() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10414", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10415() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10415", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10417() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10417", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10418() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10418", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10419() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10419", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10420() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10420", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10421() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10421", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10422() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10422", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10423() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10423", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10424() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10424", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_10425() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10425", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_10427() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10427", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_10428() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10428", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_10429() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10429", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_10431() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10431", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_10432() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10432", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_10433() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10433", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_10434() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10434", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_10435() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10435", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_10436() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10436", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_10437() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10437", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_10438() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10438", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_10439() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10439", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_10440() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10440", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_10441() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10441", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_10442() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10442", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_10443() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10443", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_10444() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10444", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_10600() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10600", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10601() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10601", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10602() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10602", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10603() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10603", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10604() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10604", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10605() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10605", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10606() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10606", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10607() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10607", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10608() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10608", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10609() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10609", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10610() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10610", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10611() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10611", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10612() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10612", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10613() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10613", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10614() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10614", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10615() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10615", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10616() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10616", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10617() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10617", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10618() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10618", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10619() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10619", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10620() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10620", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10621() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10621", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10622() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10622", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10623() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10623", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10624() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10624", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10625() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10625", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10626() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10626", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10627() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10627", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10628() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10628", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10629() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10629", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10630() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10630", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10631() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10631", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10632() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10632", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10633() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10633", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10634() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10634", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10635() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10635", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10636() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10636", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10637() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10637", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10638() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10638", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10639() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10639", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10640() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10640", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10641() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10641", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10644() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10644", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10645() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10645", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10646() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10646", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10647() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10647", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10648() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10648", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10649() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10649", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10650() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10650", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10651() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10651", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10652() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10652", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10653() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10653", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10654() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10654", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10655() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10655", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10656() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10656", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10657() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10657", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10658() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10658", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10659() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10659", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10660() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10660", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10661() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10661", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10662() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10662", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10663() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10663", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10664() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10664", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10665() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10665", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10666() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10666", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10667() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10667", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10668() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10668", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10669() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10669", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10670() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10670", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10671() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10671", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10672() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10672", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10673() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10673", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10674() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10674", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10675() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10675", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10676() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10676", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10677() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10677", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10678() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10678", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10679() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10679", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10680() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10680", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10681() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10681", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10682() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10682", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10683() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10683", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10684() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10684", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10685() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10685", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10686() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10686", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10687() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10687", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10688() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10688", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10689() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10689", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10690() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10690", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10691() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10691", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10692() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10692", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10693() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10693", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10694() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10694", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10695() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10695", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10696() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10696", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10697() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10697", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10698() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10698", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10699() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10699", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10700() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10700", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10701() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10701", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10702() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10702", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10703() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10703", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10704() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10704", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10705() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10705", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10706() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10706", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10707() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10707", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10708() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10708", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10709() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10709", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10710() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10710", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10711() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10711", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10712() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10712", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10713() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10713", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10714() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10714", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10715() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10715", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10716() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10716", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10717() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10717", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10718() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10718", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10719() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10719", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10720() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10720", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10721() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10721", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10722() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10722", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10723() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10723", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10724() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10724", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
