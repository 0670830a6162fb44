Namespace My.Resources

    Partial Friend Class MSHStringResources

        Friend Shared ReadOnly Property _SCVMMErrorCode_1213() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1213", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1214() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1214", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1215() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1215", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1216() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1216", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1217() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1217", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1218() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1218", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1219() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1219", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1220() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1220", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1221() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1221", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1222() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1222", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1223() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1223", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1224() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1224", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1225() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1225", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1226() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1226", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1227() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1227", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1228() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1228", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1229() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1229", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1230() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1230", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1231() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1231", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1232() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1232", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1233() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1233", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1234() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1234", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1235() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1235", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1236() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1236", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1237() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1237", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1238() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1238", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1239() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1239", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1240() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1240", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12400() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12400", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12401() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12401", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12402() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12402", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12403() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12403", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12404() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12404", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12405() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12405", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12406() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12406", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12407() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12407", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12408() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12408", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12409() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12409", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1241() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1241", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12410() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12410", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12411() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12411", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12412() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12412", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12413() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12413", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12414() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12414", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12415() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12415", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12416() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12416", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12417() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12417", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12418() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12418", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12419() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12419", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1242() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1242", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12420() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12420", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12421() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12421", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12422() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12422", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12423() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12423", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12424() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12424", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12425() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12425", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12426() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12426", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12427() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12427", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1243() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1243", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1244() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1244", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1245() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1245", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1246() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1246", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1247() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1247", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1248() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1248", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1249() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1249", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1250() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1250", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1251() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1251", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1252() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1252", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1253() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1253", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1254() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1254", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1255() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1255", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1256() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1256", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1257() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1257", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1258() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1258", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1259() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1259", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1260() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1260", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1261() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1261", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1262() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1262", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1263() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1263", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1264() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1264", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1265() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1265", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1266() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1266", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1267() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1267", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1268() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1268", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1269() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1269", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1270() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1270", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12700() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12700", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12701() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12701", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12702() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12702", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12703() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12703", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12704() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12704", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12705() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12705", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12706() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12706", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12707() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12707", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12708() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12708", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12709() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12709", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1271() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1271", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12710() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12710", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12711() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12711", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_12712() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_12712", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1272() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1272", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1273() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1273", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1274() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1274", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1275() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1275", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1276() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1276", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1277() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1277", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1278() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1278", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1279() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1279", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1280() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1280", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1281() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1281", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1282() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1282", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1283() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1283", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1284() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1284", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1285() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1285", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1286() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1286", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1287() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1287", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1288() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1288", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1289() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1289", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1290() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1290", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1291() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1291", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_1292() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_1292", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13200() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13200", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13201() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13201", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13202() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13202", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13203() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13203", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13204() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13204", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13205() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13205", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13206() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13206", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13207() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13207", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13208() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13208", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13209() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13209", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13210() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13210", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13212() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13212", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13213() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13213", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13214() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13214", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13215() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13215", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13216() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13216", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13217() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13217", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13218() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13218", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13219() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13219", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13220() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13220", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13221() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13221", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13222() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13222", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13223() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13223", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13224() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13224", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13225() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13225", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13226() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13226", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13227() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13227", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13228() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13228", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13229() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13229", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13230() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13230", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13231() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13231", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13232() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13232", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13233() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13233", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13234() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13234", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13235() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13235", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13236() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13236", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13237() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13237", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13238() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13238", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13239() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13239", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13240() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13240", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13241() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13241", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13242() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13242", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13243() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13243", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13244() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13244", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13245() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13245", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13246() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13246", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13247() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13247", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13248() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13248", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13249() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13249", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13250() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13250", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13251() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13251", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13252() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13252", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13253() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13253", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13254() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13254", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13255() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13255", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13256() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13256", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13257() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13257", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13258() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13258", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13600() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13600", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13601() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13601", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13602() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13602", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13603() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13603", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13604() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13604", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13605() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13605", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13606() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13606", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13607() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13607", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13609() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13609", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13610() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13610", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13611() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13611", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13612() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13612", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13613() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13613", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property _SCVMMErrorCode_13614() As String
            Get
                Return ResourceManager.GetString("_SCVMMErrorCode_13614", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
