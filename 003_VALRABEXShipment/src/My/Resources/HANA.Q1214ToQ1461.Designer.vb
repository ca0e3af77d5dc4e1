Namespace My.Resources
Partial Friend Class HANA

    Friend Shared ReadOnly Property Q1214() As String
        Get
            Return ResourceManager.GetString("Q1214", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1215() As String
        Get
            Return ResourceManager.GetString("Q1215", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1216() As String
        Get
            Return ResourceManager.GetString("Q1216", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1217() As String
        Get
            Return ResourceManager.GetString("Q1217", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1218() As String
        Get
            Return ResourceManager.GetString("Q1218", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1219() As String
        Get
            Return ResourceManager.GetString("Q1219", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q122() As String
        Get
            Return ResourceManager.GetString("Q122", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1220() As String
        Get
            Return ResourceManager.GetString("Q1220", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1221() As String
        Get
            Return ResourceManager.GetString("Q1221", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1222() As String
        Get
            Return ResourceManager.GetString("Q1222", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1223() As String
        Get
            Return ResourceManager.GetString("Q1223", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1224() As String
        Get
            Return ResourceManager.GetString("Q1224", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1225() As String
        Get
            Return ResourceManager.GetString("Q1225", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1226() As String
        Get
            Return ResourceManager.GetString("Q1226", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1227() As String
        Get
            Return ResourceManager.GetString("Q1227", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1228() As String
        Get
            Return ResourceManager.GetString("Q1228", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1229() As String
        Get
            Return ResourceManager.GetString("Q1229", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q123() As String
        Get
            Return ResourceManager.GetString("Q123", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1230() As String
        Get
            Return ResourceManager.GetString("Q1230", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1231() As String
        Get
            Return ResourceManager.GetString("Q1231", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1232() As String
        Get
            Return ResourceManager.GetString("Q1232", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1233() As String
        Get
            Return ResourceManager.GetString("Q1233", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1234() As String
        Get
            Return ResourceManager.GetString("Q1234", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1235() As String
        Get
            Return ResourceManager.GetString("Q1235", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1236() As String
        Get
            Return ResourceManager.GetString("Q1236", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1237() As String
        Get
            Return ResourceManager.GetString("Q1237", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1238() As String
        Get
            Return ResourceManager.GetString("Q1238", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1239() As String
        Get
            Return ResourceManager.GetString("Q1239", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q124() As String
        Get
            Return ResourceManager.GetString("Q124", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1240() As String
        Get
            Return ResourceManager.GetString("Q1240", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1241() As String
        Get
            Return ResourceManager.GetString("Q1241", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1242() As String
        Get
            Return ResourceManager.GetString("Q1242", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1243() As String
        Get
            Return ResourceManager.GetString("Q1243", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1244() As String
        Get
            Return ResourceManager.GetString("Q1244", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1245() As String
        Get
            Return ResourceManager.GetString("Q1245", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1246() As String
        Get
            Return ResourceManager.GetString("Q1246", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1247() As String
        Get
            Return ResourceManager.GetString("Q1247", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1248() As String
        Get
            Return ResourceManager.GetString("Q1248", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1249() As String
        Get
            Return ResourceManager.GetString("Q1249", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q125() As String
        Get
            Return ResourceManager.GetString("Q125", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1250() As String
        Get
            Return ResourceManager.GetString("Q1250", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1251() As String
        Get
            Return ResourceManager.GetString("Q1251", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1252() As String
        Get
            Return ResourceManager.GetString("Q1252", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1253() As String
        Get
            Return ResourceManager.GetString("Q1253", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1254() As String
        Get
            Return ResourceManager.GetString("Q1254", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1255() As String
        Get
            Return ResourceManager.GetString("Q1255", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1256() As String
        Get
            Return ResourceManager.GetString("Q1256", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1257() As String
        Get
            Return ResourceManager.GetString("Q1257", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1258() As String
        Get
            Return ResourceManager.GetString("Q1258", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1259() As String
        Get
            Return ResourceManager.GetString("Q1259", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q126() As String
        Get
            Return ResourceManager.GetString("Q126", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1260() As String
        Get
            Return ResourceManager.GetString("Q1260", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1261() As String
        Get
            Return ResourceManager.GetString("Q1261", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1262() As String
        Get
            Return ResourceManager.GetString("Q1262", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1263() As String
        Get
            Return ResourceManager.GetString("Q1263", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1264() As String
        Get
            Return ResourceManager.GetString("Q1264", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1265() As String
        Get
            Return ResourceManager.GetString("Q1265", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1266() As String
        Get
            Return ResourceManager.GetString("Q1266", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1267() As String
        Get
            Return ResourceManager.GetString("Q1267", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1268() As String
        Get
            Return ResourceManager.GetString("Q1268", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1269() As String
        Get
            Return ResourceManager.GetString("Q1269", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q127() As String
        Get
            Return ResourceManager.GetString("Q127", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1270() As String
        Get
            Return ResourceManager.GetString("Q1270", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1271() As String
        Get
            Return ResourceManager.GetString("Q1271", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1272() As String
        Get
            Return ResourceManager.GetString("Q1272", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1273() As String
        Get
            Return ResourceManager.GetString("Q1273", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1274() As String
        Get
            Return ResourceManager.GetString("Q1274", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1275() As String
        Get
            Return ResourceManager.GetString("Q1275", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1276() As String
        Get
            Return ResourceManager.GetString("Q1276", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1277() As String
        Get
            Return ResourceManager.GetString("Q1277", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1278() As String
        Get
            Return ResourceManager.GetString("Q1278", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1279() As String
        Get
            Return ResourceManager.GetString("Q1279", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q128() As String
        Get
            Return ResourceManager.GetString("Q128", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1280() As String
        Get
            Return ResourceManager.GetString("Q1280", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1281() As String
        Get
            Return ResourceManager.GetString("Q1281", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1282() As String
        Get
            Return ResourceManager.GetString("Q1282", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1283() As String
        Get
            Return ResourceManager.GetString("Q1283", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1284() As String
        Get
            Return ResourceManager.GetString("Q1284", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1285() As String
        Get
            Return ResourceManager.GetString("Q1285", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1286() As String
        Get
            Return ResourceManager.GetString("Q1286", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1287() As String
        Get
            Return ResourceManager.GetString("Q1287", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1288() As String
        Get
            Return ResourceManager.GetString("Q1288", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1289() As String
        Get
            Return ResourceManager.GetString("Q1289", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q129() As String
        Get
            Return ResourceManager.GetString("Q129", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1290() As String
        Get
            Return ResourceManager.GetString("Q1290", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1291() As String
        Get
            Return ResourceManager.GetString("Q1291", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1292() As String
        Get
            Return ResourceManager.GetString("Q1292", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1293() As String
        Get
            Return ResourceManager.GetString("Q1293", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1294() As String
        Get
            Return ResourceManager.GetString("Q1294", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1295() As String
        Get
            Return ResourceManager.GetString("Q1295", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1296() As String
        Get
            Return ResourceManager.GetString("Q1296", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1297() As String
        Get
            Return ResourceManager.GetString("Q1297", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1298() As String
        Get
            Return ResourceManager.GetString("Q1298", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1299() As String
        Get
            Return ResourceManager.GetString("Q1299", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q13() As String
        Get
            Return ResourceManager.GetString("Q13", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q130() As String
        Get
            Return ResourceManager.GetString("Q130", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1300() As String
        Get
            Return ResourceManager.GetString("Q1300", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1301() As String
        Get
            Return ResourceManager.GetString("Q1301", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1302() As String
        Get
            Return ResourceManager.GetString("Q1302", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1303() As String
        Get
            Return ResourceManager.GetString("Q1303", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1304() As String
        Get
            Return ResourceManager.GetString("Q1304", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1305() As String
        Get
            Return ResourceManager.GetString("Q1305", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1306() As String
        Get
            Return ResourceManager.GetString("Q1306", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1307() As String
        Get
            Return ResourceManager.GetString("Q1307", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1308() As String
        Get
            Return ResourceManager.GetString("Q1308", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1309() As String
        Get
            Return ResourceManager.GetString("Q1309", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q131() As String
        Get
            Return ResourceManager.GetString("Q131", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1310() As String
        Get
            Return ResourceManager.GetString("Q1310", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1311() As String
        Get
            Return ResourceManager.GetString("Q1311", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1312() As String
        Get
            Return ResourceManager.GetString("Q1312", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1313() As String
        Get
            Return ResourceManager.GetString("Q1313", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1314() As String
        Get
            Return ResourceManager.GetString("Q1314", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1315() As String
        Get
            Return ResourceManager.GetString("Q1315", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1316() As String
        Get
            Return ResourceManager.GetString("Q1316", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1317() As String
        Get
            Return ResourceManager.GetString("Q1317", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1318() As String
        Get
            Return ResourceManager.GetString("Q1318", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1319() As String
        Get
            Return ResourceManager.GetString("Q1319", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q132() As String
        Get
            Return ResourceManager.GetString("Q132", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1320() As String
        Get
            Return ResourceManager.GetString("Q1320", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1321() As String
        Get
            Return ResourceManager.GetString("Q1321", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1322() As String
        Get
            Return ResourceManager.GetString("Q1322", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1323() As String
        Get
            Return ResourceManager.GetString("Q1323", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1324() As String
        Get
            Return ResourceManager.GetString("Q1324", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1325() As String
        Get
            Return ResourceManager.GetString("Q1325", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1326() As String
        Get
            Return ResourceManager.GetString("Q1326", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1327() As String
        Get
            Return ResourceManager.GetString("Q1327", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1328() As String
        Get
            Return ResourceManager.GetString("Q1328", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1329() As String
        Get
            Return ResourceManager.GetString("Q1329", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q133() As String
        Get
            Return ResourceManager.GetString("Q133", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1330() As String
        Get
            Return ResourceManager.GetString("Q1330", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1331() As String
        Get
            Return ResourceManager.GetString("Q1331", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1332() As String
        Get
            Return ResourceManager.GetString("Q1332", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1333() As String
        Get
            Return ResourceManager.GetString("Q1333", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1334() As String
        Get
            Return ResourceManager.GetString("Q1334", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1335() As String
        Get
            Return ResourceManager.GetString("Q1335", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1336() As String
        Get
            Return ResourceManager.GetString("Q1336", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1337() As String
        Get
            Return ResourceManager.GetString("Q1337", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1338() As String
        Get
            Return ResourceManager.GetString("Q1338", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1339() As String
        Get
            Return ResourceManager.GetString("Q1339", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q134() As String
        Get
            Return ResourceManager.GetString("Q134", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1340() As String
        Get
            Return ResourceManager.GetString("Q1340", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1341() As String
        Get
            Return ResourceManager.GetString("Q1341", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1342() As String
        Get
            Return ResourceManager.GetString("Q1342", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1343() As String
        Get
            Return ResourceManager.GetString("Q1343", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1344() As String
        Get
            Return ResourceManager.GetString("Q1344", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1345() As String
        Get
            Return ResourceManager.GetString("Q1345", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1346() As String
        Get
            Return ResourceManager.GetString("Q1346", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1347() As String
        Get
            Return ResourceManager.GetString("Q1347", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1348() As String
        Get
            Return ResourceManager.GetString("Q1348", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1349() As String
        Get
            Return ResourceManager.GetString("Q1349", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q135() As String
        Get
            Return ResourceManager.GetString("Q135", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1350() As String
        Get
            Return ResourceManager.GetString("Q1350", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1351() As String
        Get
            Return ResourceManager.GetString("Q1351", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1352() As String
        Get
            Return ResourceManager.GetString("Q1352", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1353() As String
        Get
            Return ResourceManager.GetString("Q1353", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1354() As String
        Get
            Return ResourceManager.GetString("Q1354", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1355() As String
        Get
            Return ResourceManager.GetString("Q1355", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1356() As String
        Get
            Return ResourceManager.GetString("Q1356", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1357() As String
        Get
            Return ResourceManager.GetString("Q1357", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1358() As String
        Get
            Return ResourceManager.GetString("Q1358", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1359() As String
        Get
            Return ResourceManager.GetString("Q1359", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q136() As String
        Get
            Return ResourceManager.GetString("Q136", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1360() As String
        Get
            Return ResourceManager.GetString("Q1360", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1361() As String
        Get
            Return ResourceManager.GetString("Q1361", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1362() As String
        Get
            Return ResourceManager.GetString("Q1362", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1363() As String
        Get
            Return ResourceManager.GetString("Q1363", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1364() As String
        Get
            Return ResourceManager.GetString("Q1364", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1365() As String
        Get
            Return ResourceManager.GetString("Q1365", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1366() As String
        Get
            Return ResourceManager.GetString("Q1366", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1367() As String
        Get
            Return ResourceManager.GetString("Q1367", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1368() As String
        Get
            Return ResourceManager.GetString("Q1368", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1369() As String
        Get
            Return ResourceManager.GetString("Q1369", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q137() As String
        Get
            Return ResourceManager.GetString("Q137", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1370() As String
        Get
            Return ResourceManager.GetString("Q1370", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1371() As String
        Get
            Return ResourceManager.GetString("Q1371", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1372() As String
        Get
            Return ResourceManager.GetString("Q1372", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1373() As String
        Get
            Return ResourceManager.GetString("Q1373", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1374() As String
        Get
            Return ResourceManager.GetString("Q1374", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1375() As String
        Get
            Return ResourceManager.GetString("Q1375", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1376() As String
        Get
            Return ResourceManager.GetString("Q1376", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1377() As String
        Get
            Return ResourceManager.GetString("Q1377", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1378() As String
        Get
            Return ResourceManager.GetString("Q1378", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1379() As String
        Get
            Return ResourceManager.GetString("Q1379", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q138() As String
        Get
            Return ResourceManager.GetString("Q138", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1380() As String
        Get
            Return ResourceManager.GetString("Q1380", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1381() As String
        Get
            Return ResourceManager.GetString("Q1381", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1382() As String
        Get
            Return ResourceManager.GetString("Q1382", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1383() As String
        Get
            Return ResourceManager.GetString("Q1383", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1384() As String
        Get
            Return ResourceManager.GetString("Q1384", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1385() As String
        Get
            Return ResourceManager.GetString("Q1385", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1386() As String
        Get
            Return ResourceManager.GetString("Q1386", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1387() As String
        Get
            Return ResourceManager.GetString("Q1387", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1388() As String
        Get
            Return ResourceManager.GetString("Q1388", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1389() As String
        Get
            Return ResourceManager.GetString("Q1389", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q139() As String
        Get
            Return ResourceManager.GetString("Q139", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1390() As String
        Get
            Return ResourceManager.GetString("Q1390", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1391() As String
        Get
            Return ResourceManager.GetString("Q1391", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1392() As String
        Get
            Return ResourceManager.GetString("Q1392", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1393() As String
        Get
            Return ResourceManager.GetString("Q1393", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1394() As String
        Get
            Return ResourceManager.GetString("Q1394", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1395() As String
        Get
            Return ResourceManager.GetString("Q1395", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1396() As String
        Get
            Return ResourceManager.GetString("Q1396", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1397() As String
        Get
            Return ResourceManager.GetString("Q1397", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1398() As String
        Get
            Return ResourceManager.GetString("Q1398", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1399() As String
        Get
            Return ResourceManager.GetString("Q1399", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q14() As String
        Get
            Return ResourceManager.GetString("Q14", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q140() As String
        Get
            Return ResourceManager.GetString("Q140", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1400() As String
        Get
            Return ResourceManager.GetString("Q1400", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1401() As String
        Get
            Return ResourceManager.GetString("Q1401", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1402() As String
        Get
            Return ResourceManager.GetString("Q1402", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1403() As String
        Get
            Return ResourceManager.GetString("Q1403", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1404() As String
        Get
            Return ResourceManager.GetString("Q1404", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1405() As String
        Get
            Return ResourceManager.GetString("Q1405", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1406() As String
        Get
            Return ResourceManager.GetString("Q1406", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1407() As String
        Get
            Return ResourceManager.GetString("Q1407", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1408() As String
        Get
            Return ResourceManager.GetString("Q1408", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1409() As String
        Get
            Return ResourceManager.GetString("Q1409", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q141() As String
        Get
            Return ResourceManager.GetString("Q141", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1410() As String
        Get
            Return ResourceManager.GetString("Q1410", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1411() As String
        Get
            Return ResourceManager.GetString("Q1411", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1412() As String
        Get
            Return ResourceManager.GetString("Q1412", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1413() As String
        Get
            Return ResourceManager.GetString("Q1413", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1414() As String
        Get
            Return ResourceManager.GetString("Q1414", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1415() As String
        Get
            Return ResourceManager.GetString("Q1415", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1416() As String
        Get
            Return ResourceManager.GetString("Q1416", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1417() As String
        Get
            Return ResourceManager.GetString("Q1417", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1418() As String
        Get
            Return ResourceManager.GetString("Q1418", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1419() As String
        Get
            Return ResourceManager.GetString("Q1419", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q142() As String
        Get
            Return ResourceManager.GetString("Q142", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1420() As String
        Get
            Return ResourceManager.GetString("Q1420", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1421() As String
        Get
            Return ResourceManager.GetString("Q1421", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1422() As String
        Get
            Return ResourceManager.GetString("Q1422", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1423() As String
        Get
            Return ResourceManager.GetString("Q1423", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1424() As String
        Get
            Return ResourceManager.GetString("Q1424", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1425() As String
        Get
            Return ResourceManager.GetString("Q1425", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1426() As String
        Get
            Return ResourceManager.GetString("Q1426", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1427() As String
        Get
            Return ResourceManager.GetString("Q1427", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1428() As String
        Get
            Return ResourceManager.GetString("Q1428", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1429() As String
        Get
            Return ResourceManager.GetString("Q1429", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q143() As String
        Get
            Return ResourceManager.GetString("Q143", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1430() As String
        Get
            Return ResourceManager.GetString("Q1430", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1431() As String
        Get
            Return ResourceManager.GetString("Q1431", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1432() As String
        Get
            Return ResourceManager.GetString("Q1432", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1433() As String
        Get
            Return ResourceManager.GetString("Q1433", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1434() As String
        Get
            Return ResourceManager.GetString("Q1434", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1435() As String
        Get
            Return ResourceManager.GetString("Q1435", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1436() As String
        Get
            Return ResourceManager.GetString("Q1436", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1437() As String
        Get
            Return ResourceManager.GetString("Q1437", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1438() As String
        Get
            Return ResourceManager.GetString("Q1438", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1439() As String
        Get
            Return ResourceManager.GetString("Q1439", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q144() As String
        Get
            Return ResourceManager.GetString("Q144", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1440() As String
        Get
            Return ResourceManager.GetString("Q1440", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1441() As String
        Get
            Return ResourceManager.GetString("Q1441", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1442() As String
        Get
            Return ResourceManager.GetString("Q1442", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1443() As String
        Get
            Return ResourceManager.GetString("Q1443", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1444() As String
        Get
            Return ResourceManager.GetString("Q1444", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1445() As String
        Get
            Return ResourceManager.GetString("Q1445", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1446() As String
        Get
            Return ResourceManager.GetString("Q1446", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1447() As String
        Get
            Return ResourceManager.GetString("Q1447", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1448() As String
        Get
            Return ResourceManager.GetString("Q1448", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1449() As String
        Get
            Return ResourceManager.GetString("Q1449", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q145() As String
        Get
            Return ResourceManager.GetString("Q145", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1450() As String
        Get
            Return ResourceManager.GetString("Q1450", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1451() As String
        Get
            Return ResourceManager.GetString("Q1451", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1452() As String
        Get
            Return ResourceManager.GetString("Q1452", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1453() As String
        Get
            Return ResourceManager.GetString("Q1453", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1454() As String
        Get
            Return ResourceManager.GetString("Q1454", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1455() As String
        Get
            Return ResourceManager.GetString("Q1455", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1456() As String
        Get
            Return ResourceManager.GetString("Q1456", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1457() As String
        Get
            Return ResourceManager.GetString("Q1457", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1458() As String
        Get
            Return ResourceManager.GetString("Q1458", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1459() As String
        Get
            Return ResourceManager.GetString("Q1459", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q146() As String
        Get
            Return ResourceManager.GetString("Q146", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1460() As String
        Get
            Return ResourceManager.GetString("Q1460", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property Q1461() As String
        Get
            Return ResourceManager.GetString("Q1461", resourceCulture)
        End Get
    End Property

End Class
End Namespace
