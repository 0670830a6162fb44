Namespace My.Resources

    Partial Friend Class MSHStringResources

        Friend Shared ReadOnly Property _SCVMMErrorCode_25906() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25906", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25907() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25907", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25908() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25908", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25910() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25910", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25911() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25911", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25912() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25912", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25913() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25913", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25914() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25914", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25915() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25915", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25916() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25916", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25917() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25917", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25918() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25918", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25919() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25919", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25920() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25920", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25921() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25921", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25922() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25922", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25923() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25923", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25924() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25924", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25925() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25925", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25926() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25926", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25927() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25927", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25928() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25928", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25929() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25929", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25930() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25930", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25931() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25931", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25932() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25932", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25933() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25933", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25934() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25934", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25935() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25935", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25936() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25936", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25937() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25937", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25938() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25938", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_25939() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_25939", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_260() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_260", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2600() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2600", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2601() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2601", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2602() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2602", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2603() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2603", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2604() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2604", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2605() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2605", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2606() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2606", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2607() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2607", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_261() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_261", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26100() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26100", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26101() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26101", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26102() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26102", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26103() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26103", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26104() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26104", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26105() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26105", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26106() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26106", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26107() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26107", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26108() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26108", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26109() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26109", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26110() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26110", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26111() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26111", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26112() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26112", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26113() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26113", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26114() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26114", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26115() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26115", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26116() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26116", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26117() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26117", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26118() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26118", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26119() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26119", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26120() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26120", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26121() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26121", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26122() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26122", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26123() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26123", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26124() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26124", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26125() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26125", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26126() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26126", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26127() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26127", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26128() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26128", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26129() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26129", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26130() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26130", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26131() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26131", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26132() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26132", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26133() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26133", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26134() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26134", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26135() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26135", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26136() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26136", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26137() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26137", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26138() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26138", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26139() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26139", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26140() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26140", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26141() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26141", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26142() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26142", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26143() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26143", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26144() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26144", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26145() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26145", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26146() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26146", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26147() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26147", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26148() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26148", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26149() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26149", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26150() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26150", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26151() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26151", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26152() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26152", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26153() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26153", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26154() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26154", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26155() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26155", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26156() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26156", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26157() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26157", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26158() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26158", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26159() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26159", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26160() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26160", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26161() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26161", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26162() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26162", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26163() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26163", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26164() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26164", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26165() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26165", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26166() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26166", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26167() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26167", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26168() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26168", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26169() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26169", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26170() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26170", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26171() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26171", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26172() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26172", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26173() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26173", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26174() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26174", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26175() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26175", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26176() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26176", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26177() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26177", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26178() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26178", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26179() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26179", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26180() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26180", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26181() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26181", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26182() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26182", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26183() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26183", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26184() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26184", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_262() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_262", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_263() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_263", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_264() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_264", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26400() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26400", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26401() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26401", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26402() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26402", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26404() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26404", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26405() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26405", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26406() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26406", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26407() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26407", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26408() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26408", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26409() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26409", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26410() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26410", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26411() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26411", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26412() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26412", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26413() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26413", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26414() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26414", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26415() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26415", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26416() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26416", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26417() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26417", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_265() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_265", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_266() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_266", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_267() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_267", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26700() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26700", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26701() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26701", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26702() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26702", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26703() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26703", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26704() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26704", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26705() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26705", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26706() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26706", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26707() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26707", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26708() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26708", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26709() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26709", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26710() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26710", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26711() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26711", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26712() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26712", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26713() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26713", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26714() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26714", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26715() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26715", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26716() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26716", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26717() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26717", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26718() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26718", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26719() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26719", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26720() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26720", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26721() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26721", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26722() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26722", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26723() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26723", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26724() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26724", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26725() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26725", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26726() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26726", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26727() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26727", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26728() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26728", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26729() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26729", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26730() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26730", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26731() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26731", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26732() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26732", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26733() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26733", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26734() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26734", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26735() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26735", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26736() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26736", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26737() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26737", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26738() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26738", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26739() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26739", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_26740() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_26740", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_268() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_268", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
