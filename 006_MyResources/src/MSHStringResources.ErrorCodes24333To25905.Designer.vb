Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Class MSHStringResources

        Friend Shared ReadOnly Property _SCVMMErrorCode_24333() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24333", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24334() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24334", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24335() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24335", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24336() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24336", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24337() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24337", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24338() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24338", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24339() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24339", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24340() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24340", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24341() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24341", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24342() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24342", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24343() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24343", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24344() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24344", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24345() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24345", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24346() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24346", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24347() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24347", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24348() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24348", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24349() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24349", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24350() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24350", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24351() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24351", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24352() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24352", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24353() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24353", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24354() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24354", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24355() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24355", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24356() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24356", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24357() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24357", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24358() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24358", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24359() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24359", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24360() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24360", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24361() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24361", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24362() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24362", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24363() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24363", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24364() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24364", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24365() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24365", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24366() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24366", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24367() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24367", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24368() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24368", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24370() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24370", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24371() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24371", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24372() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24372", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24373() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24373", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24374() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24374", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24375() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24375", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24376() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24376", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24377() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24377", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24378() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24378", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24379() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24379", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24380() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24380", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24381() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24381", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24382() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24382", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24383() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24383", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24384() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24384", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24385() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24385", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24386() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24386", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24387() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24387", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24388() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24388", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24389() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24389", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24390() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24390", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24391() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24391", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24392() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24392", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24393() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24393", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24394() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24394", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_244() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_244", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_245() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_245", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_246() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_246", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_247() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_247", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24700() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24700", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24701() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24701", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24702() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24702", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24703() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24703", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24704() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24704", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24705() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24705", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_248() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_248", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_249() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_249", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_250() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_250", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25100() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25100", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25101() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25101", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25102() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25102", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25103() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25103", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25104() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25104", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25105() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25105", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25106() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25106", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25107() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25107", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25108() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25108", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25109() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25109", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25110() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25110", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25111() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25111", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25112() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25112", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25113() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25113", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25114() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25114", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25115() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25115", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25116() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25116", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25117() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25117", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25118() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25118", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25119() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25119", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25120() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25120", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25121() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25121", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25122() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25122", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25123() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25123", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25124() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25124", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25125() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25125", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25126() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25126", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25127() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25127", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25128() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25128", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25129() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25129", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25130() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25130", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25131() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25131", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25132() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25132", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25133() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25133", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25134() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25134", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25300() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25300", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25301() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25301", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25302() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25302", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25303() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25303", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25304() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25304", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25305() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25305", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25306() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25306", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25307() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25307", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25308() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25308", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25309() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25309", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25310() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25310", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25311() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25311", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25312() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25312", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25313() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25313", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25314() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25314", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25315() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25315", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25316() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25316", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25317() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25317", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25318() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25318", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25319() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25319", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25320() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25320", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25321() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25321", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25322() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25322", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25323() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25323", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25324() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25324", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25325() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25325", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25326() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25326", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25327() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25327", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25328() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25328", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25329() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25329", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25330() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25330", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25331() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25331", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25333() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25333", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25334() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25334", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25335() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25335", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25336() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25336", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25337() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25337", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25338() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25338", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25339() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25339", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25340() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25340", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25341() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25341", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25342() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25342", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25343() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25343", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25344() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25344", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25345() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25345", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25346() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25346", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25347() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25347", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25348() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25348", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25349() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25349", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25350() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25350", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25351() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25351", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25352() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25352", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25353() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25353", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25500() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25500", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25501() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25501", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25502() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25502", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25503() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25503", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25504() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25504", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25505() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25505", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25506() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25506", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25507() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25507", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25508() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25508", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25509() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25509", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25510() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25510", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25511() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25511", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25512() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25512", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25513() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25513", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25514() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25514", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25515() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25515", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25516() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25516", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25517() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25517", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25518() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25518", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25519() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25519", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25520() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25520", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_256() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_256", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_257() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_257", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_258() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_258", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_259() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_259", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25900() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25900", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25901() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25901", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25902() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25902", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25903() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25903", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25904() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25904", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25905() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25905", resourceCulture)
            End Get
        End Property

    End Class

End Namespace
