Option Strict On
Option Explicit On


Namespace My.Resources

    Partial Friend Class SQL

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

        Friend Shared ReadOnly Property Q1462() As String
            Get
                Return ResourceManager.GetString("Q1462", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1463() As String
            Get
                Return ResourceManager.GetString("Q1463", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1464() As String
            Get
                Return ResourceManager.GetString("Q1464", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1465() As String
            Get
                Return ResourceManager.GetString("Q1465", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1466() As String
            Get
                Return ResourceManager.GetString("Q1466", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1467() As String
            Get
                Return ResourceManager.GetString("Q1467", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1468() As String
            Get
                Return ResourceManager.GetString("Q1468", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1469() As String
            Get
                Return ResourceManager.GetString("Q1469", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q147() As String
            Get
                Return ResourceManager.GetString("Q147", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1470() As String
            Get
                Return ResourceManager.GetString("Q1470", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1471() As String
            Get
                Return ResourceManager.GetString("Q1471", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1472() As String
            Get
                Return ResourceManager.GetString("Q1472", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1473() As String
            Get
                Return ResourceManager.GetString("Q1473", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1474() As String
            Get
                Return ResourceManager.GetString("Q1474", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1475() As String
            Get
                Return ResourceManager.GetString("Q1475", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1476() As String
            Get
                Return ResourceManager.GetString("Q1476", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1477() As String
            Get
                Return ResourceManager.GetString("Q1477", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1478() As String
            Get
                Return ResourceManager.GetString("Q1478", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1479() As String
            Get
                Return ResourceManager.GetString("Q1479", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q148() As String
            Get
                Return ResourceManager.GetString("Q148", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1480() As String
            Get
                Return ResourceManager.GetString("Q1480", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1481() As String
            Get
                Return ResourceManager.GetString("Q1481", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1482() As String
            Get
                Return ResourceManager.GetString("Q1482", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1483() As String
            Get
                Return ResourceManager.GetString("Q1483", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1484() As String
            Get
                Return ResourceManager.GetString("Q1484", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1485() As String
            Get
                Return ResourceManager.GetString("Q1485", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1486() As String
            Get
                Return ResourceManager.GetString("Q1486", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1487() As String
            Get
                Return ResourceManager.GetString("Q1487", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1488() As String
            Get
                Return ResourceManager.GetString("Q1488", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1489() As String
            Get
                Return ResourceManager.GetString("Q1489", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q149() As String
            Get
                Return ResourceManager.GetString("Q149", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1490() As String
            Get
                Return ResourceManager.GetString("Q1490", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1491() As String
            Get
                Return ResourceManager.GetString("Q1491", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1492() As String
            Get
                Return ResourceManager.GetString("Q1492", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1493() As String
            Get
                Return ResourceManager.GetString("Q1493", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1494() As String
            Get
                Return ResourceManager.GetString("Q1494", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1495() As String
            Get
                Return ResourceManager.GetString("Q1495", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1496() As String
            Get
                Return ResourceManager.GetString("Q1496", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1497() As String
            Get
                Return ResourceManager.GetString("Q1497", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1498() As String
            Get
                Return ResourceManager.GetString("Q1498", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1499() As String
            Get
                Return ResourceManager.GetString("Q1499", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q15() As String
            Get
                Return ResourceManager.GetString("Q15", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q150() As String
            Get
                Return ResourceManager.GetString("Q150", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1500() As String
            Get
                Return ResourceManager.GetString("Q1500", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1501() As String
            Get
                Return ResourceManager.GetString("Q1501", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1502() As String
            Get
                Return ResourceManager.GetString("Q1502", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1503() As String
            Get
                Return ResourceManager.GetString("Q1503", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1504() As String
            Get
                Return ResourceManager.GetString("Q1504", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1505() As String
            Get
                Return ResourceManager.GetString("Q1505", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1506() As String
            Get
                Return ResourceManager.GetString("Q1506", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1507() As String
            Get
                Return ResourceManager.GetString("Q1507", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1508() As String
            Get
                Return ResourceManager.GetString("Q1508", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1509() As String
            Get
                Return ResourceManager.GetString("Q1509", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q151() As String
            Get
                Return ResourceManager.GetString("Q151", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1510() As String
            Get
                Return ResourceManager.GetString("Q1510", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1511() As String
            Get
                Return ResourceManager.GetString("Q1511", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1512() As String
            Get
                Return ResourceManager.GetString("Q1512", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1513() As String
            Get
                Return ResourceManager.GetString("Q1513", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1514() As String
            Get
                Return ResourceManager.GetString("Q1514", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1515() As String
            Get
                Return ResourceManager.GetString("Q1515", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1516() As String
            Get
                Return ResourceManager.GetString("Q1516", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1517() As String
            Get
                Return ResourceManager.GetString("Q1517", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1518() As String
            Get
                Return ResourceManager.GetString("Q1518", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1519() As String
            Get
                Return ResourceManager.GetString("Q1519", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q152() As String
            Get
                Return ResourceManager.GetString("Q152", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1520() As String
            Get
                Return ResourceManager.GetString("Q1520", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1521() As String
            Get
                Return ResourceManager.GetString("Q1521", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1522() As String
            Get
                Return ResourceManager.GetString("Q1522", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1523() As String
            Get
                Return ResourceManager.GetString("Q1523", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1524() As String
            Get
                Return ResourceManager.GetString("Q1524", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1525() As String
            Get
                Return ResourceManager.GetString("Q1525", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1526() As String
            Get
                Return ResourceManager.GetString("Q1526", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1527() As String
            Get
                Return ResourceManager.GetString("Q1527", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1528() As String
            Get
                Return ResourceManager.GetString("Q1528", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1529() As String
            Get
                Return ResourceManager.GetString("Q1529", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q153() As String
            Get
                Return ResourceManager.GetString("Q153", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1530() As String
            Get
                Return ResourceManager.GetString("Q1530", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1531() As String
            Get
                Return ResourceManager.GetString("Q1531", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1532() As String
            Get
                Return ResourceManager.GetString("Q1532", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1533() As String
            Get
                Return ResourceManager.GetString("Q1533", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1534() As String
            Get
                Return ResourceManager.GetString("Q1534", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1535() As String
            Get
                Return ResourceManager.GetString("Q1535", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1536() As String
            Get
                Return ResourceManager.GetString("Q1536", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1537() As String
            Get
                Return ResourceManager.GetString("Q1537", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1538() As String
            Get
                Return ResourceManager.GetString("Q1538", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1539() As String
            Get
                Return ResourceManager.GetString("Q1539", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q154() As String
            Get
                Return ResourceManager.GetString("Q154", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1540() As String
            Get
                Return ResourceManager.GetString("Q1540", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1541() As String
            Get
                Return ResourceManager.GetString("Q1541", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1542() As String
            Get
                Return ResourceManager.GetString("Q1542", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1543() As String
            Get
                Return ResourceManager.GetString("Q1543", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1544() As String
            Get
                Return ResourceManager.GetString("Q1544", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1545() As String
            Get
                Return ResourceManager.GetString("Q1545", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1546() As String
            Get
                Return ResourceManager.GetString("Q1546", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1547() As String
            Get
                Return ResourceManager.GetString("Q1547", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1548() As String
            Get
                Return ResourceManager.GetString("Q1548", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1549() As String
            Get
                Return ResourceManager.GetString("Q1549", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q155() As String
            Get
                Return ResourceManager.GetString("Q155", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1550() As String
            Get
                Return ResourceManager.GetString("Q1550", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1551() As String
            Get
                Return ResourceManager.GetString("Q1551", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1552() As String
            Get
                Return ResourceManager.GetString("Q1552", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1553() As String
            Get
                Return ResourceManager.GetString("Q1553", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1554() As String
            Get
                Return ResourceManager.GetString("Q1554", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1555() As String
            Get
                Return ResourceManager.GetString("Q1555", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1556() As String
            Get
                Return ResourceManager.GetString("Q1556", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1557() As String
            Get
                Return ResourceManager.GetString("Q1557", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1558() As String
            Get
                Return ResourceManager.GetString("Q1558", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1559() As String
            Get
                Return ResourceManager.GetString("Q1559", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q156() As String
            Get
                Return ResourceManager.GetString("Q156", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1560() As String
            Get
                Return ResourceManager.GetString("Q1560", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1561() As String
            Get
                Return ResourceManager.GetString("Q1561", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1562() As String
            Get
                Return ResourceManager.GetString("Q1562", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1563() As String
            Get
                Return ResourceManager.GetString("Q1563", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q157() As String
            Get
                Return ResourceManager.GetString("Q157", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q158() As String
            Get
                Return ResourceManager.GetString("Q158", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q159() As String
            Get
                Return ResourceManager.GetString("Q159", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q16() As String
            Get
                Return ResourceManager.GetString("Q16", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q160() As String
            Get
                Return ResourceManager.GetString("Q160", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q161() As String
            Get
                Return ResourceManager.GetString("Q161", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q162() As String
            Get
                Return ResourceManager.GetString("Q162", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q163() As String
            Get
                Return ResourceManager.GetString("Q163", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q164() As String
            Get
                Return ResourceManager.GetString("Q164", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q165() As String
            Get
                Return ResourceManager.GetString("Q165", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q166() As String
            Get
                Return ResourceManager.GetString("Q166", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q167() As String
            Get
                Return ResourceManager.GetString("Q167", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q168() As String
            Get
                Return ResourceManager.GetString("Q168", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q169() As String
            Get
                Return ResourceManager.GetString("Q169", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q17() As String
            Get
                Return ResourceManager.GetString("Q17", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q170() As String
            Get
                Return ResourceManager.GetString("Q170", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q171() As String
            Get
                Return ResourceManager.GetString("Q171", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q172() As String
            Get
                Return ResourceManager.GetString("Q172", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q173() As String
            Get
                Return ResourceManager.GetString("Q173", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q174() As String
            Get
                Return ResourceManager.GetString("Q174", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q175() As String
            Get
                Return ResourceManager.GetString("Q175", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q176() As String
            Get
                Return ResourceManager.GetString("Q176", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q177() As String
            Get
                Return ResourceManager.GetString("Q177", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q178() As String
            Get
                Return ResourceManager.GetString("Q178", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q179() As String
            Get
                Return ResourceManager.GetString("Q179", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q18() As String
            Get
                Return ResourceManager.GetString("Q18", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q180() As String
            Get
                Return ResourceManager.GetString("Q180", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q181() As String
            Get
                Return ResourceManager.GetString("Q181", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q182() As String
            Get
                Return ResourceManager.GetString("Q182", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q183() As String
            Get
                Return ResourceManager.GetString("Q183", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q184() As String
            Get
                Return ResourceManager.GetString("Q184", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q185() As String
            Get
                Return ResourceManager.GetString("Q185", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q186() As String
            Get
                Return ResourceManager.GetString("Q186", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q187() As String
            Get
                Return ResourceManager.GetString("Q187", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q188() As String
            Get
                Return ResourceManager.GetString("Q188", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q189() As String
            Get
                Return ResourceManager.GetString("Q189", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q19() As String
            Get
                Return ResourceManager.GetString("Q19", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q190() As String
            Get
                Return ResourceManager.GetString("Q190", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q191() As String
            Get
                Return ResourceManager.GetString("Q191", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q192() As String
            Get
                Return ResourceManager.GetString("Q192", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q193() As String
            Get
                Return ResourceManager.GetString("Q193", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q194() As String
            Get
                Return ResourceManager.GetString("Q194", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q195() As String
            Get
                Return ResourceManager.GetString("Q195", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q196() As String
            Get
                Return ResourceManager.GetString("Q196", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q197() As String
            Get
                Return ResourceManager.GetString("Q197", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q198() As String
            Get
                Return ResourceManager.GetString("Q198", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q199() As String
            Get
                Return ResourceManager.GetString("Q199", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q2() As String
            Get
                Return ResourceManager.GetString("Q2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q20() As String
            Get
                Return ResourceManager.GetString("Q20", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q200() As String
            Get
                Return ResourceManager.GetString("Q200", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q201() As String
            Get
                Return ResourceManager.GetString("Q201", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q202() As String
            Get
                Return ResourceManager.GetString("Q202", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q203() As String
            Get
                Return ResourceManager.GetString("Q203", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q204() As String
            Get
                Return ResourceManager.GetString("Q204", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q205() As String
            Get
                Return ResourceManager.GetString("Q205", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q206() As String
            Get
                Return ResourceManager.GetString("Q206", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q207() As String
            Get
                Return ResourceManager.GetString("Q207", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q208() As String
            Get
                Return ResourceManager.GetString("Q208", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q209() As String
            Get
                Return ResourceManager.GetString("Q209", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q21() As String
            Get
                Return ResourceManager.GetString("Q21", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q210() As String
            Get
                Return ResourceManager.GetString("Q210", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q211() As String
            Get
                Return ResourceManager.GetString("Q211", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q212() As String
            Get
                Return ResourceManager.GetString("Q212", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q213() As String
            Get
                Return ResourceManager.GetString("Q213", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q214() As String
            Get
                Return ResourceManager.GetString("Q214", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q215() As String
            Get
                Return ResourceManager.GetString("Q215", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q216() As String
            Get
                Return ResourceManager.GetString("Q216", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q217() As String
            Get
                Return ResourceManager.GetString("Q217", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q218() As String
            Get
                Return ResourceManager.GetString("Q218", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q219() As String
            Get
                Return ResourceManager.GetString("Q219", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q22() As String
            Get
                Return ResourceManager.GetString("Q22", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q220() As String
            Get
                Return ResourceManager.GetString("Q220", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q221() As String
            Get
                Return ResourceManager.GetString("Q221", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q222() As String
            Get
                Return ResourceManager.GetString("Q222", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q223() As String
            Get
                Return ResourceManager.GetString("Q223", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q224() As String
            Get
                Return ResourceManager.GetString("Q224", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q225() As String
            Get
                Return ResourceManager.GetString("Q225", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q226() As String
            Get
                Return ResourceManager.GetString("Q226", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q227() As String
            Get
                Return ResourceManager.GetString("Q227", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q228() As String
            Get
                Return ResourceManager.GetString("Q228", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q229() As String
            Get
                Return ResourceManager.GetString("Q229", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q23() As String
            Get
                Return ResourceManager.GetString("Q23", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q230() As String
            Get
                Return ResourceManager.GetString("Q230", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q231() As String
            Get
                Return ResourceManager.GetString("Q231", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q232() As String
            Get
                Return ResourceManager.GetString("Q232", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q233() As String
            Get
                Return ResourceManager.GetString("Q233", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q234() As String
            Get
                Return ResourceManager.GetString("Q234", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q235() As String
            Get
                Return ResourceManager.GetString("Q235", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q236() As String
            Get
                Return ResourceManager.GetString("Q236", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q237() As String
            Get
                Return ResourceManager.GetString("Q237", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q238() As String
            Get
                Return ResourceManager.GetString("Q238", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q239() As String
            Get
                Return ResourceManager.GetString("Q239", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q24() As String
            Get
                Return ResourceManager.GetString("Q24", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q240() As String
            Get
                Return ResourceManager.GetString("Q240", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q241() As String
            Get
                Return ResourceManager.GetString("Q241", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q242() As String
            Get
                Return ResourceManager.GetString("Q242", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q243() As String
            Get
                Return ResourceManager.GetString("Q243", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q244() As String
            Get
                Return ResourceManager.GetString("Q244", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q245() As String
            Get
                Return ResourceManager.GetString("Q245", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q246() As String
            Get
                Return ResourceManager.GetString("Q246", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q247() As String
            Get
                Return ResourceManager.GetString("Q247", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q248() As String
            Get
                Return ResourceManager.GetString("Q248", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q249() As String
            Get
                Return ResourceManager.GetString("Q249", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q25() As String
            Get
                Return ResourceManager.GetString("Q25", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q250() As String
            Get
                Return ResourceManager.GetString("Q250", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q251() As String
            Get
                Return ResourceManager.GetString("Q251", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q252() As String
            Get
                Return ResourceManager.GetString("Q252", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q253() As String
            Get
                Return ResourceManager.GetString("Q253", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q254() As String
            Get
                Return ResourceManager.GetString("Q254", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q255() As String
            Get
                Return ResourceManager.GetString("Q255", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q256() As String
            Get
                Return ResourceManager.GetString("Q256", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q257() As String
            Get
                Return ResourceManager.GetString("Q257", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q258() As String
            Get
                Return ResourceManager.GetString("Q258", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q259() As String
            Get
                Return ResourceManager.GetString("Q259", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q26() As String
            Get
                Return ResourceManager.GetString("Q26", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q260() As String
            Get
                Return ResourceManager.GetString("Q260", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q261() As String
            Get
                Return ResourceManager.GetString("Q261", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q262() As String
            Get
                Return ResourceManager.GetString("Q262", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q263() As String
            Get
                Return ResourceManager.GetString("Q263", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q264() As String
            Get
                Return ResourceManager.GetString("Q264", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q265() As String
            Get
                Return ResourceManager.GetString("Q265", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q266() As String
            Get
                Return ResourceManager.GetString("Q266", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q267() As String
            Get
                Return ResourceManager.GetString("Q267", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q268() As String
            Get
                Return ResourceManager.GetString("Q268", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q269() As String
            Get
                Return ResourceManager.GetString("Q269", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q27() As String
            Get
                Return ResourceManager.GetString("Q27", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q270() As String
            Get
                Return ResourceManager.GetString("Q270", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q271() As String
            Get
                Return ResourceManager.GetString("Q271", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q272() As String
            Get
                Return ResourceManager.GetString("Q272", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q273() As String
            Get
                Return ResourceManager.GetString("Q273", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q274() As String
            Get
                Return ResourceManager.GetString("Q274", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q275() As String
            Get
                Return ResourceManager.GetString("Q275", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q276() As String
            Get
                Return ResourceManager.GetString("Q276", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q277() As String
            Get
                Return ResourceManager.GetString("Q277", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q278() As String
            Get
                Return ResourceManager.GetString("Q278", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q279() As String
            Get
                Return ResourceManager.GetString("Q279", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q28() As String
            Get
                Return ResourceManager.GetString("Q28", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q280() As String
            Get
                Return ResourceManager.GetString("Q280", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q281() As String
            Get
                Return ResourceManager.GetString("Q281", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q282() As String
            Get
                Return ResourceManager.GetString("Q282", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q283() As String
            Get
                Return ResourceManager.GetString("Q283", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q284() As String
            Get
                Return ResourceManager.GetString("Q284", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q285() As String
            Get
                Return ResourceManager.GetString("Q285", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q286() As String
            Get
                Return ResourceManager.GetString("Q286", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q287() As String
            Get
                Return ResourceManager.GetString("Q287", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q288() As String
            Get
                Return ResourceManager.GetString("Q288", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q289() As String
            Get
                Return ResourceManager.GetString("Q289", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q29() As String
            Get
                Return ResourceManager.GetString("Q29", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q290() As String
            Get
                Return ResourceManager.GetString("Q290", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q291() As String
            Get
                Return ResourceManager.GetString("Q291", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q292() As String
            Get
                Return ResourceManager.GetString("Q292", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q293() As String
            Get
                Return ResourceManager.GetString("Q293", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q294() As String
            Get
                Return ResourceManager.GetString("Q294", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q295() As String
            Get
                Return ResourceManager.GetString("Q295", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q296() As String
            Get
                Return ResourceManager.GetString("Q296", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q297() As String
            Get
                Return ResourceManager.GetString("Q297", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q298() As String
            Get
                Return ResourceManager.GetString("Q298", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q299() As String
            Get
                Return ResourceManager.GetString("Q299", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q3() As String
            Get
                Return ResourceManager.GetString("Q3", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q30() As String
            Get
                Return ResourceManager.GetString("Q30", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q300() As String
            Get
                Return ResourceManager.GetString("Q300", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q301() As String
            Get
                Return ResourceManager.GetString("Q301", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q302() As String
            Get
                Return ResourceManager.GetString("Q302", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q303() As String
            Get
                Return ResourceManager.GetString("Q303", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
