Option Strict On
Option Explicit On

Namespace My.Resources
    
    Partial Friend Class MSHStringResources
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21165() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21165", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21166() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21166", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21170() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21170", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21171() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21171", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21172() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21172", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21173() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21173", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21174() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21174", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21175() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21175", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21176() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21176", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21177() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21177", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21178() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21178", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21179() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21179", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21180() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21180", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_212() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_212", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21200() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21200", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21201() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21201", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21211() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21211", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21212() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21212", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21213() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21213", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21214() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21214", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21215() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21215", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21216() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21216", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21217() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21217", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21218() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21218", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21219() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21219", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21220() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21220", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21221() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21221", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21222() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21222", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21223() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21223", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21224() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21224", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21225() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21225", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21226() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21226", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21250() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21250", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21251() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21251", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21252() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21252", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21253() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21253", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21254() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21254", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21255() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21255", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_213() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_213", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21399() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21399", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_214() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_214", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21400() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21400", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21401() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21401", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21402() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21402", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21403() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21403", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21421() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21421", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21422() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21422", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21423() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21423", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21424() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21424", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21425() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21425", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21426() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21426", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21427() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21427", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21428() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21428", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21429() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21429", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_215() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_215", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_216() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_216", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_217() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_217", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_218() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_218", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_219() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_219", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21900() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21900", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21901() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21901", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21902() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21902", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21903() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21903", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21904() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21904", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21905() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21905", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21906() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21906", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21907() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21907", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21908() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21908", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21909() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21909", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21910() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21910", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21911() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21911", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21912() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21912", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21913() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21913", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21914() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21914", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21915() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21915", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21916() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21916", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21917() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21917", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21918() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21918", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21919() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21919", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21920() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21920", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21921() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21921", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21922() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21922", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21924() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21924", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21925() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21925", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21926() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21926", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21927() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21927", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21928() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21928", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21929() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21929", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21930() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21930", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21931() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21931", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21932() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21932", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21933() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21933", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21934() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21934", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21935() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21935", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21936() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21936", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21937() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21937", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21938() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21938", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21939() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21939", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21940() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21940", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21941() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21941", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21942() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21942", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21943() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21943", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21944() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21944", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21946() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21946", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21947() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21947", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21948() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21948", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21949() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21949", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21951() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21951", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21952() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21952", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21953() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21953", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21954() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21954", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21955() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21955", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21956() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21956", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21957() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21957", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21958() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21958", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21959() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21959", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21960() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21960", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21961() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21961", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21962() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21962", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21963() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21963", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21964() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21964", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21965() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21965", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21966() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21966", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21967() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21967", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21968() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21968", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21969() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21969", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21970() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21970", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21971() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21971", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21972() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21972", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21973() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21973", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21974() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21974", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21975() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21975", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21976() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21976", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21977() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21977", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21978() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21978", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21979() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21979", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21980() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21980", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21981() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21981", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21982() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21982", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21983() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21983", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21984() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21984", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21985() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21985", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21988() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21988", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21989() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21989", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21990() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21990", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21991() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21991", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21992() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21992", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21993() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21993", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21994() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21994", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21995() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21995", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21996() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21996", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21997() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21997", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21998() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21998", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_21999() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21999", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_220() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_220", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_2200() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2200", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22000() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22000", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22001() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22001", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22002() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22002", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22003() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22003", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22004() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22004", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22005() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22005", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22006() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22006", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22007() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22007", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22008() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22008", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22009() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22009", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_2201() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2201", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22010() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22010", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22011() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22011", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22012() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22012", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22013() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22013", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22016() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22016", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22017() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22017", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22018() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22018", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22019() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22019", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_2202() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2202", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22020() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22020", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22021() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22021", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22022() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22022", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22023() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22023", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22024() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22024", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22026() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22026", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22027() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22027", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22028() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22028", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22029() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22029", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_2203() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2203", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22030() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22030", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22031() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22031", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22032() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22032", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22033() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22033", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22034() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22034", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22035() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22035", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property _SCVMMErrorCode_22036() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_22036", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
