Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    Partial Friend Class MSHStringResources

        Friend Shared ReadOnly Property _SCVMMErrorCode_1754() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1754", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1755() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1755", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1756() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1756", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1757() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1757", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1758() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1758", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1759() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1759", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1760() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1760", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1761() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1761", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1762() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1762", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1763() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1763", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1764() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1764", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1765() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1765", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1766() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1766", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1770() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1770", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1771() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1771", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1772() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1772", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1773() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1773", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1774() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1774", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1775() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1775", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1776() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1776", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1777() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1777", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1778() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1778", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1779() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1779", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1780() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1780", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1781() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1781", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1782() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1782", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1783() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1783", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1784() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1784", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1785() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1785", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1786() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1786", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_19999() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_19999", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_200() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_200", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20000() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20000", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_201() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_201", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_202() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_202", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20200() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20200", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20201() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20201", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20202() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20202", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20203() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20203", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20204() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20204", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20205() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20205", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20206() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20206", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20207() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20207", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20208() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20208", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20209() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20209", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20210() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20210", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20211() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20211", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20212() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20212", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20213() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20213", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20214() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20214", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20215() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20215", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20216() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20216", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20217() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20217", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20218() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20218", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20219() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20219", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20220() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20220", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20221() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20221", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20222() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20222", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20223() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20223", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20224() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20224", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20225() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20225", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20226() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20226", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20227() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20227", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20228() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20228", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20229() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20229", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20230() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20230", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20231() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20231", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20232() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20232", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20233() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20233", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20234() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20234", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20235() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20235", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20236() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20236", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20237() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20237", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20238() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20238", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20239() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20239", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20240() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20240", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20241() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20241", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20242() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20242", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20243() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20243", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20244() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20244", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20245() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20245", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20246() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20246", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20247() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20247", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_203() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_203", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_204() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_204", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20400() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20400", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20401() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20401", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20402() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20402", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20403() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20403", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20404() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20404", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_205() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_205", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20500() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20500", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20501() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20501", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20502() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20502", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20503() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20503", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20504() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20504", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20505() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20505", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20506() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20506", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20507() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20507", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20508() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20508", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20509() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20509", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20510() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20510", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20511() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20511", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20512() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20512", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20513() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20513", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20514() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20514", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20515() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20515", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20516() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20516", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20517() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20517", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20518() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20518", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20519() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20519", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20520() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20520", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20521() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20521", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20522() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20522", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20523() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20523", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20524() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20524", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20525() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20525", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20526() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20526", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20527() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20527", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20528() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20528", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20529() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20529", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20530() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20530", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20531() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20531", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20532() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20532", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20533() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20533", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20534() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20534", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20535() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20535", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20536() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20536", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20537() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20537", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20538() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20538", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20539() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20539", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20540() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20540", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20541() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20541", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20542() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20542", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20543() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20543", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_206() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_206", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20700() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20700", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20701() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20701", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_208() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_208", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_209() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_209", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20900() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20900", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20901() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20901", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20902() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20902", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20903() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20903", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20904() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20904", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20905() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20905", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20906() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20906", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20907() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20907", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20908() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20908", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20909() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20909", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_20910() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_20910", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_210() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_210", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21001() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21001", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21002() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21002", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21023() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21023", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_211() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_211", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21100() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21100", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21101() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21101", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21102() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21102", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21103() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21103", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21104() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21104", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21105() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21105", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21106() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21106", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21107() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21107", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21108() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21108", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21109() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21109", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21110() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21110", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21111() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21111", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21112() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21112", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21113() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21113", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21114() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21114", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21115() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21115", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21116() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21116", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21117() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21117", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21118() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21118", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21119() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21119", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21120() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21120", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21121() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21121", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21122() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21122", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21150() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21150", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21151() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21151", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21152() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21152", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21153() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21153", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21154() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21154", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21155() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21155", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21156() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21156", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21157() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21157", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21158() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21158", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21159() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21159", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21160() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21160", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21161() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21161", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21162() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21162", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_21164() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_21164", resourceCulture)
            End Get
        End Property

    End Class
End Namespace
