Option Strict On
Option Explicit On

Namespace My.Resources
    
    Partial Friend Class MSHStringResources
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_2953() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2953", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_296() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_296", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_297() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_297", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_2971() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2971", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_2972() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2972", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_298() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_298", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_299() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_299", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_300() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_300", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_30100() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_30100", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_30101() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_30101", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_30102() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_30102", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_30103() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_30103", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_30104() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_30104", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_30105() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_30105", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_303() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_303", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_304() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_304", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_305() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_305", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_306() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_306", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_307() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_307", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_308() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_308", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_309() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_309", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_310() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_310", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3100() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3100", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3101() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3101", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3102() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3102", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3103() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3103", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3105() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3105", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3106() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3106", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3107() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3107", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3108() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3108", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3109() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3109", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_311() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_311", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3110() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3110", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3111() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3111", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3112() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3112", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3113() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3113", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3114() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3114", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3115() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3115", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3116() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3116", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3117() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3117", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3118() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3118", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3119() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3119", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_312() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_312", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3120() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3120", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3121() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3121", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3122() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3122", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3123() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3123", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3124() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3124", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3125() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3125", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3126() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3126", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3127() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3127", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3128() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3128", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3129() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3129", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_313() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_313", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3130() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3130", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3131() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3131", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3132() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3132", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3133() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3133", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3134() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3134", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3135() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3135", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3136() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3136", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3137() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3137", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3138() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3138", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3139() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3139", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_314() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_314", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3140() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3140", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3141() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3141", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3142() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3142", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3143() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3143", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3144() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3144", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3145() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3145", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3146() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3146", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3147() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3147", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3148() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3148", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3149() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3149", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_315() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_315", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3150() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3150", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3151() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3151", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3152() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3152", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3153() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3153", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3154() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3154", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3155() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3155", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3156() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3156", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3157() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3157", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3158() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3158", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3159() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3159", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_316() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_316", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3160() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3160", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_317() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_317", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_318() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_318", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_319() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_319", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_320() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_320", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3200() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3200", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3201() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3201", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3202() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3202", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3203() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3203", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3204() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3204", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3205() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3205", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3206() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3206", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3207() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3207", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3208() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3208", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3209() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3209", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_321() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_321", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3210() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3210", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3211() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3211", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3212() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3212", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3213() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3213", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3214() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3214", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3215() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3215", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3216() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3216", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3217() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3217", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3218() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3218", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3219() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3219", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_322() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_322", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3220() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3220", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3221() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3221", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3222() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3222", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3223() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3223", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3224() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3224", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3225() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3225", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3226() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3226", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3227() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3227", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3228() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3228", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3229() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3229", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_323() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_323", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3230() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3230", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3231() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3231", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3232() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3232", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3233() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3233", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3234() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3234", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3235() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3235", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3236() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3236", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3237() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3237", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3238() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3238", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_324() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_324", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3240() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3240", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3241() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3241", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3242() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3242", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3243() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3243", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3244() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3244", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_325() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_325", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_326() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_326", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_327() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_327", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_328() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_328", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_329() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_329", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_330() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_330", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_331() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_331", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_332() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_332", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_333() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_333", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_334() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_334", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_335() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_335", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_336() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_336", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_337() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_337", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_338() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_338", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_339() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_339", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3402() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3402", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3403() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3403", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3404() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3404", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3405() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3405", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3406() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3406", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3407() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3407", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3415() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3415", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_342() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_342", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_343() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_343", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_344() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_344", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3450() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3450", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3451() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3451", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3452() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3452", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_3453() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_3453", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_346() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_346", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_348() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_348", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_349() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_349", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_350() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_350", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_351() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_351", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_356() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_356", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_357() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_357", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_358() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_358", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_359() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_359", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_360() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_360", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_361() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_361", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_362() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_362", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_363() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_363", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_364() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_364", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_365() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_365", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_366() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_366", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_367() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_367", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_368() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_368", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_369() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_369", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_370() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_370", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_371() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_371", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_372() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_372", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_373() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_373", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_400() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_400", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_401() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_401", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_402() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_402", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
