Option Strict On
Option Explicit On

Namespace My.Resources

    Partial Friend Class MSHStringResources

        Friend Shared ReadOnly Property _SCVMMErrorCode_708() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_708", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_709() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_709", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_710() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_710", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_711() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_711", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_712() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_712", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_713() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_713", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_714() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_714", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_715() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_715", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_716() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_716", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_717() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_717", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_718() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_718", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_719() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_719", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_720() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_720", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_721() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_721", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_722() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_722", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_723() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_723", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_724() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_724", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_725() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_725", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_726() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_726", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_728() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_728", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_729() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_729", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_730() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_730", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_731() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_731", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_732() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_732", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_733() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_733", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_734() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_734", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_735() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_735", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_736() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_736", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_737() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_737", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_800() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_800", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_801() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_801", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_802() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_802", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_803() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_803", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_804() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_804", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_806() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_806", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_807() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_807", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_808() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_808", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_809() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_809", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_810() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_810", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_811() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_811", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_812() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_812", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_813() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_813", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_814() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_814", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_815() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_815", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_816() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_816", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_817() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_817", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_818() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_818", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_819() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_819", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_820() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_820", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_821() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_821", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_822() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_822", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_823() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_823", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_824() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_824", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_825() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_825", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_826() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_826", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_827() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_827", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_828() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_828", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_829() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_829", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_830() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_830", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_834() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_834", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_835() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_835", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_836() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_836", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_837() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_837", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_838() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_838", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_839() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_839", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_840() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_840", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_841() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_841", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_842() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_842", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_843() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_843", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_844() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_844", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_845() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_845", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_846() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_846", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_847() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_847", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_848() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_848", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DatastoreUnit() As String
            Get
                Return ResourceManager.GetString("DatastoreUnit", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Error32768() As String
            Get
                Return ResourceManager.GetString("Error32768", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Error32769() As String
            Get
                Return ResourceManager.GetString("Error32769", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Error32770() As String
            Get
                Return ResourceManager.GetString("Error32770", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Error32771() As String
            Get
                Return ResourceManager.GetString("Error32771", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Error32772() As String
            Get
                Return ResourceManager.GetString("Error32772", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Error32773() As String
            Get
                Return ResourceManager.GetString("Error32773", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Error32774() As String
            Get
                Return ResourceManager.GetString("Error32774", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Error32775() As String
            Get
                Return ResourceManager.GetString("Error32775", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Error32776() As String
            Get
                Return ResourceManager.GetString("Error32776", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Error32777() As String
            Get
                Return ResourceManager.GetString("Error32777", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Error32778() As String
            Get
                Return ResourceManager.GetString("Error32778", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Error32779() As String
            Get
                Return ResourceManager.GetString("Error32779", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Error32780() As String
            Get
                Return ResourceManager.GetString("Error32780", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Error32781() As String
            Get
                Return ResourceManager.GetString("Error32781", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Error32782() As String
            Get
                Return ResourceManager.GetString("Error32782", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorPowerShellConnect() As String
            Get
                Return ResourceManager.GetString("ErrorPowerShellConnect", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ErrorUnknown() As String
            Get
                Return ResourceManager.GetString("ErrorUnknown", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property FreeSpace() As String
            Get
                Return ResourceManager.GetString("FreeSpace", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ShutdownReason() As String
            Get
                Return ResourceManager.GetString("ShutdownReason", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TaskDescriptionStartFollowUp() As String
            Get
                Return ResourceManager.GetString("TaskDescriptionStartFollowUp", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TasksAreRunning() As String
            Get
                Return ResourceManager.GetString("TasksAreRunning", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TasksAreRunningWarning() As String
            Get
                Return ResourceManager.GetString("TasksAreRunningWarning", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
