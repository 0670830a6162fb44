Namespace My.Resources
    
    Partial Friend Class MSHStringResources
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22646() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22646", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22647() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22647", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22648() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22648", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22649() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22649", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22650() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22650", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22651() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22651", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22652() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22652", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22653() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22653", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22654() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22654", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_227() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_227", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_228() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_228", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22801() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22801", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22802() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22802", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22803() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22803", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22804() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22804", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22805() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22805", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22806() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22806", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22807() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22807", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22808() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22808", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22809() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22809", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22810() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22810", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22811() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22811", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22812() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22812", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_229() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_229", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_230() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_230", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23000() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23000", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23001() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23002() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23003() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23004() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23005() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_231() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_231", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_232() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_232", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23200() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23200", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23201() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23201", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23202() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23202", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23203() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23203", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23204() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23204", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23205() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23205", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23206() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23206", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23207() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23207", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23208() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23208", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23209() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23209", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23210() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23210", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23211() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23211", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23212() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23212", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23213() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23213", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23214() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23214", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23215() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23215", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23216() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23216", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23217() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23217", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23218() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23218", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23219() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23219", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23220() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23220", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23221() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23221", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23222() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23222", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23223() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23223", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23224() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23224", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23225() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23225", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23226() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23226", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23227() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23227", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23228() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23228", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23229() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23229", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23230() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23230", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23231() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23231", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23232() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23232", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23233() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23233", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23234() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23234", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23235() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23235", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23236() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23236", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23237() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23237", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_233() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_233", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_234() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_234", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23400() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23400", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23401() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23401", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23402() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23402", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23403() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23403", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23404() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23404", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23405() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23405", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23406() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23406", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23407() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23407", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23408() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23408", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23409() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23409", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23410() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23410", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23411() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23411", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23412() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23412", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23413() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23413", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23414() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23414", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23415() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23415", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23416() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23416", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23417() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23417", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23418() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23418", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23419() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23419", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23420() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23420", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23421() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23421", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23422() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23422", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23423() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23423", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23424() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23424", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23425() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23425", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23426() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23426", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23427() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23427", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23428() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23428", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23429() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23429", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23430() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23430", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23431() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23431", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23432() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23432", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23433() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23433", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23434() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23434", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23435() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23435", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23436() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23436", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23437() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23437", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23438() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23438", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23439() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23439", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23440() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23440", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23441() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23441", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23444() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23444", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23445() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23445", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23446() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23446", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23447() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23447", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23448() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23448", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23449() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23449", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23450() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23450", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23451() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23451", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23452() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23452", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23453() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23453", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23457() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23457", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23458() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23458", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23459() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23459", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23460() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23460", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23461() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23461", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23462() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23462", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23463() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23463", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23465() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23465", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23467() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23467", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23468() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23468", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23469() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23469", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23470() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23470", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23471() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23471", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23472() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23472", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23473() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23473", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23474() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23474", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23475() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23475", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23476() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23476", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23477() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23477", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23478() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23478", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23479() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23479", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23480() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23480", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23481() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23481", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23482() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23482", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23483() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23483", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23484() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23484", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23485() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23485", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23486() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23486", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23487() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23487", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23488() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23488", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23489() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23489", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23490() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23490", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23491() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23491", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23492() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23492", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23493() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23493", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23494() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23494", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23495() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23495", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23496() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23496", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23497() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23497", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23498() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23498", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23499() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23499", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_235() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_235", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23500() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23500", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23501() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23501", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23502() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23502", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23503() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23503", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23504() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23504", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23505() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23505", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23506() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23506", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23507() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23507", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23508() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23508", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23509() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23509", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23510() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23510", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_236() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_236", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_237() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_237", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23701() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23701", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23702() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23702", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23703() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23703", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23704() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23704", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23705() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23705", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23706() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23706", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23707() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23707", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23708() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23708", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23709() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23709", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23710() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23710", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23711() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23711", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23712() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23712", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_23713() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_23713", resourceCulture)
            End Get
        End Property
        
    End Class
    
End Namespace
