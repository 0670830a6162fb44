Namespace My.Resources

    Partial Friend Class MSHStringResources

        Friend Shared ReadOnly Property _SCVMMErrorCode_403() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_403", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_404() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_404", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_405() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_405", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_406() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_406", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_407() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_407", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_408() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_408", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_409() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_409", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_410() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_410", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_411() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_411", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_412() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_412", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_413() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_413", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_414() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_414", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_415() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_415", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_416() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_416", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_417() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_417", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_418() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_418", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_419() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_419", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_420() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_420", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_421() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_421", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_422() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_422", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_423() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_423", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_424() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_424", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_425() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_425", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_426() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_426", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_427() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_427", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_428() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_428", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_429() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_429", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_431() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_431", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_434() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_434", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_435() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_435", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_436() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_436", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_437() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_437", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_438() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_438", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_439() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_439", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_440() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_440", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_441() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_441", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_442() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_442", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_443() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_443", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_444() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_444", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_445() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_445", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_446() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_446", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_447() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_447", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_450() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_450", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_453() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_453", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_454() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_454", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_455() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_455", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_456() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_456", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_457() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_457", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_458() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_458", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_459() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_459", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_460() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_460", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_463() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_463", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_464() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_464", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_465() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_465", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_466() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_466", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_467() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_467", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_468() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_468", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_500() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_500", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_501() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_501", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_502() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_502", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_503() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_503", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_504() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_504", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_505() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_505", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_506() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_506", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_507() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_507", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_508() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_508", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_509() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_509", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_510() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_510", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_511() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_511", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_512() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_512", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_513() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_513", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_514() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_514", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_515() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_515", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_516() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_516", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_517() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_517", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_518() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_518", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_519() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_519", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_520() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_520", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_521() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_521", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_522() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_522", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_523() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_523", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_524() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_524", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_525() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_525", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_526() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_526", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_527() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_527", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_550() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_550", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_551() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_551", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_552() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_552", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_553() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_553", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_554() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_554", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_555() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_555", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_556() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_556", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_557() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_557", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_600() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_600", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_601() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_601", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_602() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_602", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_603() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_603", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_604() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_604", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_605() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_605", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_606() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_606", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_607() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_607", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_608() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_608", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_609() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_609", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_610() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_610", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_611() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_611", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_612() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_612", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_613() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_613", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_614() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_614", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_615() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_615", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_616() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_616", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_617() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_617", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_618() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_618", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_619() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_619", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_620() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_620", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_621() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_621", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_622() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_622", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_623() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_623", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_624() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_624", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_625() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_625", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_626() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_626", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_627() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_627", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_628() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_628", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_629() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_629", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_630() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_630", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_631() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_631", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_632() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_632", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_633() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_633", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_634() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_634", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_635() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_635", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_636() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_636", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_637() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_637", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_638() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_638", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_639() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_639", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_640() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_640", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_641() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_641", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_642() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_642", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_643() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_643", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_644() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_644", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_645() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_645", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_646() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_646", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_647() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_647", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_648() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_648", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_649() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_649", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_650() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_650", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_651() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_651", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_652() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_652", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_653() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_653", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_654() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_654", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_655() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_655", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_656() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_656", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_657() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_657", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_658() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_658", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_659() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_659", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_660() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_660", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_661() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_661", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_662() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_662", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_663() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_663", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_664() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_664", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_665() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_665", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_666() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_666", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_667() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_667", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_668() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_668", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_669() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_669", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_670() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_670", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_671() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_671", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_672() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_672", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_673() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_673", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_674() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_674", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_675() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_675", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_676() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_676", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_677() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_677", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_678() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_678", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_680() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_680", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_681() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_681", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_682() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_682", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_684() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_684", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_685() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_685", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_686() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_686", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_687() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_687", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_688() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_688", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_689() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_689", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_690() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_690", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_691() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_691", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_692() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_692", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_693() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_693", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_694() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_694", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_695() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_695", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_696() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_696", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_697() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_697", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_698() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_698", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_699() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_699", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_700() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_700", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_701() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_701", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_702() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_702", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_703() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_703", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_704() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_704", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_705() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_705", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_706() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_706", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_707() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_707", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
