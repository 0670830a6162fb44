Namespace My.Resources

    Partial Friend Class MSHStringResources

        Friend Shared ReadOnly Property _SCVMMErrorCode_23714() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23714", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23715() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23715", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23716() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23716", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23717() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23717", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23718() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23718", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23719() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23719", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23720() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23720", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23721() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23721", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23722() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23722", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23723() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23723", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23725() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23725", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23726() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23726", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23727() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23727", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23728() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23728", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23729() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23729", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23730() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23730", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23731() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23731", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23732() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23732", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23733() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23733", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23734() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23734", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23735() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23735", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23736() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23736", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23737() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23737", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23738() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23738", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23740() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23740", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23741() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23741", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23742() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23742", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23743() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23743", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23744() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23744", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23745() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23745", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23746() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23746", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23747() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23747", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23748() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23748", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23749() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23749", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23750() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23750", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23751() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23751", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23752() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23752", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23753() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23753", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23754() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23754", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23755() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23755", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23756() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23756", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23757() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23757", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23758() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23758", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23759() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23759", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23760() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23760", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23761() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23761", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23762() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23762", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23764() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23764", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23765() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23765", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23766() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23766", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23768() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23768", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23769() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23769", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23770() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23770", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23771() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23771", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23772() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23772", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23773() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23773", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23774() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23774", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23775() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23775", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23776() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23776", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23777() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23777", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23778() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23778", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23779() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23779", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23780() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23780", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23781() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23781", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23782() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23782", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23784() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23784", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23785() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23785", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23786() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23786", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23787() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23787", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23788() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23788", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23789() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23789", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23790() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23790", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23791() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23791", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23792() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23792", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23793() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23793", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23794() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23794", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23795() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23795", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_23797() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23797", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_238() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_238", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_239() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_239", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_240() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_240", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2400() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2400", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24000() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24000", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24001() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24001", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24002() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24002", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24003() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24003", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24004() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24004", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24005() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24005", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24006() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24006", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24007() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24007", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24008() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24008", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24009() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24009", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2401() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2401", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24010() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24010", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24011() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24011", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24012() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24012", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24013() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24013", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24014() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24014", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24015() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24015", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24016() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24016", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24017() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24017", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24018() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24018", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24019() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24019", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2402() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2402", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24020() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24020", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24021() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24021", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24022() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24022", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24023() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24023", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24024() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24024", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24025() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24025", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24026() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24026", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24027() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24027", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24028() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24028", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24029() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24029", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2403() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2403", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24030() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24030", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24031() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24031", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24032() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24032", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24033() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24033", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24034() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24034", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24035() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24035", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24036() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24036", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24037() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24037", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24038() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24038", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24039() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24039", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2404() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2404", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24040() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24040", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24041() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24041", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24042() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24042", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24043() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24043", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24044() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24044", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24045() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24045", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24046() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24046", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24047() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24047", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24048() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24048", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24049() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24049", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2405() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2405", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24050() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24050", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24051() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24051", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24052() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24052", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24053() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24053", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24054() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24054", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24055() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24055", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24056() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24056", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2406() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2406", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2407() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2407", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2408() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2408", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2409() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2409", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_241() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_241", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2410() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2410", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2411() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2411", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2412() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2412", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2413() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2413", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2414() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2414", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2415() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2415", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2416() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2416", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2417() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2417", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2418() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2418", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_242() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_242", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_243() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_243", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24300() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24300", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24301() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24301", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24302() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24302", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24303() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24303", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24304() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24304", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24305() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24305", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24306() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24306", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24307() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24307", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24308() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24308", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24309() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24309", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24310() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24310", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24311() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24311", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24312() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24312", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24313() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24313", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24314() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24314", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24315() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24315", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24316() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24316", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24317() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24317", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24318() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24318", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24319() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24319", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24320() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24320", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24321() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24321", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24322() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24322", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24323() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24323", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24324() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24324", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24325() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24325", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24326() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24326", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24327() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24327", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24328() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24328", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24329() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24329", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24330() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24330", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24331() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24331", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_24332() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_24332", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
