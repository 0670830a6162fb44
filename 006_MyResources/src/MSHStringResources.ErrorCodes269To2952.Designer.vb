Namespace My.Resources

    Partial Friend Class MSHStringResources

        Friend Shared ReadOnly Property _SCVMMErrorCode_269() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_269", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_270() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_270", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27000() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27000", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27001() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27001", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27002() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27002", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27003() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27003", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27004() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27004", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27005() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27005", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27006() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27006", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27007() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27007", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_271() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_271", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_272() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_272", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27200() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27200", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27201() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27201", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27202() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27202", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27203() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27203", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27204() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27204", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27205() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27205", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27206() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27206", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27207() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27207", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27208() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27208", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27209() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27209", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27210() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27210", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27211() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27211", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27212() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27212", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27213() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27213", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27214() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27214", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27215() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27215", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27216() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27216", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27217() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27217", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27218() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27218", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27220() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27220", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27221() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27221", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27222() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27222", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27223() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27223", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27225() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27225", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27226() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27226", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27227() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27227", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27228() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27228", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27229() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27229", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27230() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27230", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27231() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27231", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27232() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27232", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27233() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27233", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27234() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27234", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27235() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27235", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27236() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27236", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27237() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27237", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27238() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27238", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27239() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27239", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27240() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27240", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27241() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27241", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_27242() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_27242", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_273() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_273", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_274() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_274", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_275() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_275", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_276() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_276", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_277() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_277", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_278() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_278", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_279() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_279", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_280() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_280", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2801() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2801", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2802() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2802", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2803() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2803", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2804() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2804", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2805() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2805", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2806() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2806", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2807() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2807", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2808() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2808", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2809() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2809", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_281() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_281", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2810() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2810", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2811() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2811", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2812() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2812", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2813() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2813", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2814() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2814", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2815() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2815", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2816() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2816", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2817() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2817", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2818() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2818", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2819() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2819", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_282() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_282", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2820() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2820", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2821() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2821", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2822() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2822", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2823() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2823", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2824() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2824", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2825() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2825", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2826() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2826", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2827() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2827", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2828() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2828", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2829() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2829", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_283() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_283", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2830() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2830", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2831() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2831", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2832() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2832", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2833() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2833", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2834() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2834", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2835() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2835", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2836() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2836", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2837() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2837", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2838() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2838", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2839() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2839", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_284() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_284", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2840() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2840", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2841() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2841", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2842() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2842", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2843() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2843", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2844() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2844", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2845() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2845", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2846() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2846", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2847() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2847", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2848() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2848", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2849() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2849", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_285() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_285", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2850() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2850", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2851() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2851", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2852() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2852", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2853() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2853", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2854() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2854", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2855() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2855", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2856() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2856", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2857() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2857", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2858() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2858", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2859() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2859", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_286() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_286", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2860() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2860", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2861() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2861", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2862() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2862", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2863() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2863", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2864() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2864", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2865() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2865", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2866() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2866", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2867() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2867", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2868() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2868", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2869() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2869", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_287() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_287", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2870() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2870", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2871() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2871", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_288() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_288", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_289() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_289", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2890() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2890", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2891() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2891", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_290() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_290", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2900() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2900", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2901() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2901", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2902() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2902", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2903() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2903", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2904() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2904", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2905() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2905", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2906() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2906", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2907() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2907", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2908() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2908", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2909() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2909", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_291() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_291", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2910() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2910", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2911() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2911", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2912() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2912", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2913() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2913", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2914() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2914", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2915() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2915", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2916() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2916", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2917() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2917", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2918() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2918", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2919() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2919", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_292() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_292", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2920() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2920", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2921() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2921", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2922() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2922", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2923() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2923", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2924() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2924", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2925() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2925", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2926() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2926", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2927() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2927", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2928() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2928", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2929() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2929", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_293() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_293", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2930() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2930", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2931() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2931", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2932() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2932", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_294() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_294", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2940() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2940", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2941() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2941", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2942() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2942", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2943() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2943", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2944() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2944", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2945() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2945", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2946() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2946", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2947() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2947", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2948() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2948", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2949() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2949", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2950() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2950", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2951() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2951", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_2952() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_2952", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
