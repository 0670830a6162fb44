Namespace My.Resources

    Partial Friend Class MSHStringResources

        Friend Shared ReadOnly Property _SCVMMErrorCode_13615() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13615", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13616() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13616", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13617() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13617", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13618() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13618", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13619() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13619", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13620() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13620", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13621() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13621", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13622() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13622", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13623() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13623", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13624() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13624", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13625() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13625", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13626() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13626", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13627() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13627", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13628() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13628", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13629() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13629", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13630() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13630", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13631() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13631", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13632() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13632", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13633() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13633", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13634() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13634", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13635() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13635", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13636() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13636", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13637() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13637", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13638() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13638", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13639() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13639", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13640() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13640", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13641() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13641", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13642() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13642", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13643() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13643", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13644() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13644", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13645() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13645", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13646() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13646", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13647() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13647", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13648() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13648", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13649() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13649", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13650() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13650", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13651() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13651", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13652() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13652", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13653() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13653", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13654() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13654", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13655() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13655", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13656() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13656", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13657() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13657", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13658() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13658", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13659() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13659", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13660() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13660", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13661() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13661", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13662() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13662", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13663() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13663", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13664() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13664", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13665() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13665", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13666() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13666", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13667() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13667", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13668() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13668", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13669() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13669", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13670() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13670", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13671() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13671", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13672() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13672", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13673() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13673", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13674() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13674", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13675() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13675", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13676() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13676", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13677() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13677", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13678() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13678", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13679() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13679", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13680() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13680", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13681() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13681", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13682() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13682", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13683() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13683", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13684() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13684", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13685() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13685", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13686() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13686", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13687() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13687", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13688() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13688", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13689() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13689", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13690() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13690", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13691() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13691", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13692() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13692", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13693() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13693", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13694() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13694", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13695() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13695", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13696() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13696", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13697() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13697", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13698() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13698", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13699() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13699", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13700() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13700", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13701() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13701", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13702() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13702", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13703() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13703", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13704() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13704", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13705() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13705", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13706() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13706", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13707() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13707", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13708() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13708", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13709() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13709", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13710() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13710", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13712() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13712", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13713() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13713", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13800() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13800", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13801() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13801", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13802() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13802", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13803() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13803", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13804() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13804", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13805() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13805", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13806() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13806", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13807() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13807", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13808() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13808", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13809() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13809", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13810() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13810", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13811() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13811", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13812() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13812", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13813() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13813", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13814() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13814", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13815() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13815", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13816() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13816", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13817() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13817", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13916() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13916", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13917() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13917", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13918() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13918", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13919() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13919", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13920() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13920", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13921() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13921", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13922() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13922", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13923() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13923", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13924() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13924", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13925() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13925", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13926() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13926", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13927() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13927", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13928() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13928", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1401() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1401", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1408() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1408", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1409() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1409", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1410() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1410", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1411() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1411", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1412() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1412", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1413() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1413", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1414() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1414", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1415() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1415", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1416() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1416", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1417() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1417", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1418() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1418", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1419() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1419", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1600() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1600", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1601() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1601", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1602() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1602", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1603() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1603", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1604() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1604", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1605() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1605", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1606() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1606", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1607() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1607", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1610() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1610", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1611() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1611", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1612() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1612", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1613() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1613", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1614() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1614", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1615() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1615", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1616() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1616", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1617() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1617", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1618() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1618", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1619() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1619", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1620() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1620", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1621() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1621", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1650() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1650", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1651() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1651", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1652() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1652", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1653() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1653", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1700() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1700", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1701() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1701", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1702() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1702", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1703() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1703", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1704() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1704", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1705() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1705", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1706() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1706", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1707() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1707", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1708() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1708", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1709() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1709", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1710() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1710", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1711() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1711", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1730() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1730", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1732() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1732", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1733() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1733", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1734() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1734", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1735() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1735", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1736() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1736", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1737() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1737", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1738() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1738", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1739() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1739", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1740() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1740", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1749() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1749", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1750() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1750", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1751() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1751", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1752() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1752", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1753() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1753", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
