Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    Partial Friend Class MSHStringResources
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10725() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10725", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10726() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10726", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10727() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10727", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10728() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10728", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10729() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10729", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10730() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10730", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10731() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10731", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10732() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10732", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10733() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10733", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10734() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10734", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10735() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10735", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10736() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10736", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10737() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10737", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10738() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10738", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10739() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10739", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10740() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10740", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10741() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10741", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10742() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10742", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10743() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10743", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10744() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10744", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10745() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10745", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10746() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10746", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10747() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10747", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10800() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10800", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10801() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10801", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10802() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10802", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10803() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10803", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10804() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10804", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10805() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10805", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10806() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10806", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10807() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10807", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10808() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10808", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10809() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10809", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10810() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10810", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10811() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10811", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_10812() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_10812", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11000() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11000", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11001() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11002() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11003() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11004() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11005() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11006() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11007() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11007", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11008() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11008", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11009() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11009", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11010() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11011() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11011", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11012() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11012", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11013() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11013", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11014() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11014", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11015() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11015", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11016() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11016", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11017() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11017", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11018() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11018", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11019() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11019", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11020() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11021() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11022() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11023() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11023", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11024() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11024", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11025() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11025", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11026() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11026", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11027() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11027", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11028() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11028", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11029() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11029", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11030() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11030", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11031() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11031", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11032() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11032", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11033() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11033", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11034() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11034", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11035() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11035", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11036() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11036", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11037() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11037", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11038() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11038", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11039() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11039", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11040() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11040", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11041() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11041", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11042() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11042", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11043() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11043", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11044() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11044", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11045() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11045", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11046() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11046", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11047() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11047", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11048() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11048", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11049() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11049", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11050() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11050", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11051() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11051", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11052() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11052", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11053() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11053", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11200() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11200", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11201() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11201", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11202() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11202", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11400() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11400", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11401() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11401", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11402() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11402", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11403() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11403", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11404() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11404", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11405() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11405", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11406() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11406", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11407() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11407", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11408() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11408", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11409() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11409", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11410() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11410", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11411() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11411", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11412() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11412", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11413() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11413", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11414() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11414", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11415() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11415", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11416() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11416", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11417() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11417", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11418() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11418", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11419() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11419", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11420() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11420", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11421() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11421", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11422() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11422", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11423() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11423", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11424() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11424", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11425() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11425", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11426() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11426", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11427() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11427", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11428() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11428", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11429() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11429", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11430() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11430", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11431() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11431", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11432() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11432", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11433() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11433", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11434() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11434", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11435() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11435", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11436() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11436", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11437() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11437", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11438() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11438", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11439() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11439", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11440() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11440", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11441() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11441", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11442() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11442", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11443() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11443", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11444() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11444", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11445() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11445", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11446() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11446", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11447() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11447", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11448() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11448", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11449() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11449", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11450() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11450", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11451() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11451", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11452() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11452", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11600() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11600", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11601() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11601", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11602() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11602", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11603() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11603", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11604() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11604", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11605() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11605", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11606() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11606", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11607() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11607", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11608() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11608", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11609() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11609", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11800() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11800", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11801() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11801", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11802() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11802", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11803() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11803", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11804() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11804", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11805() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11805", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11806() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11806", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11807() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11807", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11808() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11808", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11810() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11810", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11811() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11811", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11812() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11812", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11813() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11813", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11814() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11814", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11815() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11815", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11816() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11816", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11817() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11817", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11818() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11818", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11820() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11820", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11821() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11821", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11822() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11822", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11823() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11823", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11824() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11824", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11825() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11825", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11826() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11826", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11827() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11827", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_11828() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_11828", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_1202() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1202", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_1204() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1204", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_1205() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1205", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_1206() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1206", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_1207() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1207", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_1208() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1208", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_1209() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1209", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_1210() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1210", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_1211() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1211", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_1212() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1212", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
