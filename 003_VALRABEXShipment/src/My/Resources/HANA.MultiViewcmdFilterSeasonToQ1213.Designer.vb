Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    Partial Friend Class HANA

        Friend Shared ReadOnly Property MultiViewcmdFilterSeason() As String
            Get
                Return ResourceManager.GetString("MultiViewcmdFilterSeason", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MultiViewcmdFilterSubCollection() As String
            Get
                Return ResourceManager.GetString("MultiViewcmdFilterSubCollection", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MultiViewDataSet() As String
            Get
                Return ResourceManager.GetString("MultiViewDataSet", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MultiViewOpenFromCriticalPath() As String
            Get
                Return ResourceManager.GetString("MultiViewOpenFromCriticalPath", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MultRe01() As String
            Get
                Return ResourceManager.GetString("MultRe01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MultRe02() As String
            Get
                Return ResourceManager.GetString("MultRe02", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property MultRe03() As String
            Get
                Return ResourceManager.GetString("MultRe03", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property otbcategory01() As String
            Get
                Return ResourceManager.GetString("otbcategory01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property otbrecommentation01() As String
            Get
                Return ResourceManager.GetString("otbrecommentation01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property otbrecommentation02() As String
            Get
                Return ResourceManager.GetString("otbrecommentation02", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property otbrecommentation03() As String
            Get
                Return ResourceManager.GetString("otbrecommentation03", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property otbsetup101() As String
            Get
                Return ResourceManager.GetString("otbsetup101", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property otbsetup301() As String
            Get
                Return ResourceManager.GetString("otbsetup301", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property otbsetup601() As String
            Get
                Return ResourceManager.GetString("otbsetup601", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property otbsetup602() As String
            Get
                Return ResourceManager.GetString("otbsetup602", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property otbsetup603() As String
            Get
                Return ResourceManager.GetString("otbsetup603", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property otbsetup604() As String
            Get
                Return ResourceManager.GetString("otbsetup604", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PlaningForm01() As String
            Get
                Return ResourceManager.GetString("PlaningForm01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PlaningForm02() As String
            Get
                Return ResourceManager.GetString("PlaningForm02", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PlaningForm03() As String
            Get
                Return ResourceManager.GetString("PlaningForm03", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PlaningForm04() As String
            Get
                Return ResourceManager.GetString("PlaningForm04", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PlaningForm05() As String
            Get
                Return ResourceManager.GetString("PlaningForm05", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PlaningForm06() As String
            Get
                Return ResourceManager.GetString("PlaningForm06", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PlaningForm07() As String
            Get
                Return ResourceManager.GetString("PlaningForm07", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PlaningForm08() As String
            Get
                Return ResourceManager.GetString("PlaningForm08", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PlaningForm09() As String
            Get
                Return ResourceManager.GetString("PlaningForm09", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PlaningForm10() As String
            Get
                Return ResourceManager.GetString("PlaningForm10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PlanningSearch01() As String
            Get
                Return ResourceManager.GetString("PlanningSearch01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PlanningSearch02() As String
            Get
                Return ResourceManager.GetString("PlanningSearch02", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProdDataSelect01() As String
            Get
                Return ResourceManager.GetString("ProdDataSelect01", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1() As String
            Get
                Return ResourceManager.GetString("Q1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q10() As String
            Get
                Return ResourceManager.GetString("Q10", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q100() As String
            Get
                Return ResourceManager.GetString("Q100", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1000() As String
            Get
                Return ResourceManager.GetString("Q1000", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1001() As String
            Get
                Return ResourceManager.GetString("Q1001", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1002() As String
            Get
                Return ResourceManager.GetString("Q1002", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1003() As String
            Get
                Return ResourceManager.GetString("Q1003", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1004() As String
            Get
                Return ResourceManager.GetString("Q1004", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1005() As String
            Get
                Return ResourceManager.GetString("Q1005", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1006() As String
            Get
                Return ResourceManager.GetString("Q1006", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1007() As String
            Get
                Return ResourceManager.GetString("Q1007", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1008() As String
            Get
                Return ResourceManager.GetString("Q1008", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1009() As String
            Get
                Return ResourceManager.GetString("Q1009", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q101() As String
            Get
                Return ResourceManager.GetString("Q101", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1010() As String
            Get
                Return ResourceManager.GetString("Q1010", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1011() As String
            Get
                Return ResourceManager.GetString("Q1011", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1012() As String
            Get
                Return ResourceManager.GetString("Q1012", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1013() As String
            Get
                Return ResourceManager.GetString("Q1013", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1014() As String
            Get
                Return ResourceManager.GetString("Q1014", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1015() As String
            Get
                Return ResourceManager.GetString("Q1015", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1016() As String
            Get
                Return ResourceManager.GetString("Q1016", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1017() As String
            Get
                Return ResourceManager.GetString("Q1017", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1018() As String
            Get
                Return ResourceManager.GetString("Q1018", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1019() As String
            Get
                Return ResourceManager.GetString("Q1019", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q102() As String
            Get
                Return ResourceManager.GetString("Q102", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1020() As String
            Get
                Return ResourceManager.GetString("Q1020", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1021() As String
            Get
                Return ResourceManager.GetString("Q1021", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1022() As String
            Get
                Return ResourceManager.GetString("Q1022", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1023() As String
            Get
                Return ResourceManager.GetString("Q1023", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1024() As String
            Get
                Return ResourceManager.GetString("Q1024", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1025() As String
            Get
                Return ResourceManager.GetString("Q1025", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1026() As String
            Get
                Return ResourceManager.GetString("Q1026", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1027() As String
            Get
                Return ResourceManager.GetString("Q1027", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1028() As String
            Get
                Return ResourceManager.GetString("Q1028", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1029() As String
            Get
                Return ResourceManager.GetString("Q1029", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q103() As String
            Get
                Return ResourceManager.GetString("Q103", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1030() As String
            Get
                Return ResourceManager.GetString("Q1030", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1031() As String
            Get
                Return ResourceManager.GetString("Q1031", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1032() As String
            Get
                Return ResourceManager.GetString("Q1032", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1033() As String
            Get
                Return ResourceManager.GetString("Q1033", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1034() As String
            Get
                Return ResourceManager.GetString("Q1034", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1035() As String
            Get
                Return ResourceManager.GetString("Q1035", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1036() As String
            Get
                Return ResourceManager.GetString("Q1036", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1037() As String
            Get
                Return ResourceManager.GetString("Q1037", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1038() As String
            Get
                Return ResourceManager.GetString("Q1038", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1039() As String
            Get
                Return ResourceManager.GetString("Q1039", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q104() As String
            Get
                Return ResourceManager.GetString("Q104", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1040() As String
            Get
                Return ResourceManager.GetString("Q1040", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1041() As String
            Get
                Return ResourceManager.GetString("Q1041", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1042() As String
            Get
                Return ResourceManager.GetString("Q1042", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1043() As String
            Get
                Return ResourceManager.GetString("Q1043", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1044() As String
            Get
                Return ResourceManager.GetString("Q1044", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1045() As String
            Get
                Return ResourceManager.GetString("Q1045", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1046() As String
            Get
                Return ResourceManager.GetString("Q1046", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1047() As String
            Get
                Return ResourceManager.GetString("Q1047", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1048() As String
            Get
                Return ResourceManager.GetString("Q1048", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1049() As String
            Get
                Return ResourceManager.GetString("Q1049", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q105() As String
            Get
                Return ResourceManager.GetString("Q105", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1050() As String
            Get
                Return ResourceManager.GetString("Q1050", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1051() As String
            Get
                Return ResourceManager.GetString("Q1051", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1052() As String
            Get
                Return ResourceManager.GetString("Q1052", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1053() As String
            Get
                Return ResourceManager.GetString("Q1053", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1054() As String
            Get
                Return ResourceManager.GetString("Q1054", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1055() As String
            Get
                Return ResourceManager.GetString("Q1055", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1056() As String
            Get
                Return ResourceManager.GetString("Q1056", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1057() As String
            Get
                Return ResourceManager.GetString("Q1057", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1058() As String
            Get
                Return ResourceManager.GetString("Q1058", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1059() As String
            Get
                Return ResourceManager.GetString("Q1059", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q106() As String
            Get
                Return ResourceManager.GetString("Q106", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1060() As String
            Get
                Return ResourceManager.GetString("Q1060", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1061() As String
            Get
                Return ResourceManager.GetString("Q1061", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1062() As String
            Get
                Return ResourceManager.GetString("Q1062", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1063() As String
            Get
                Return ResourceManager.GetString("Q1063", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1064() As String
            Get
                Return ResourceManager.GetString("Q1064", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1065() As String
            Get
                Return ResourceManager.GetString("Q1065", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1066() As String
            Get
                Return ResourceManager.GetString("Q1066", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1067() As String
            Get
                Return ResourceManager.GetString("Q1067", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1068() As String
            Get
                Return ResourceManager.GetString("Q1068", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1069() As String
            Get
                Return ResourceManager.GetString("Q1069", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q107() As String
            Get
                Return ResourceManager.GetString("Q107", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1070() As String
            Get
                Return ResourceManager.GetString("Q1070", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1071() As String
            Get
                Return ResourceManager.GetString("Q1071", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1072() As String
            Get
                Return ResourceManager.GetString("Q1072", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1073() As String
            Get
                Return ResourceManager.GetString("Q1073", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1074() As String
            Get
                Return ResourceManager.GetString("Q1074", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1075() As String
            Get
                Return ResourceManager.GetString("Q1075", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1076() As String
            Get
                Return ResourceManager.GetString("Q1076", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1077() As String
            Get
                Return ResourceManager.GetString("Q1077", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1078() As String
            Get
                Return ResourceManager.GetString("Q1078", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1079() As String
            Get
                Return ResourceManager.GetString("Q1079", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q108() As String
            Get
                Return ResourceManager.GetString("Q108", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1080() As String
            Get
                Return ResourceManager.GetString("Q1080", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1081() As String
            Get
                Return ResourceManager.GetString("Q1081", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1082() As String
            Get
                Return ResourceManager.GetString("Q1082", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1083() As String
            Get
                Return ResourceManager.GetString("Q1083", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1084() As String
            Get
                Return ResourceManager.GetString("Q1084", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1085() As String
            Get
                Return ResourceManager.GetString("Q1085", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1086() As String
            Get
                Return ResourceManager.GetString("Q1086", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1087() As String
            Get
                Return ResourceManager.GetString("Q1087", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1088() As String
            Get
                Return ResourceManager.GetString("Q1088", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1089() As String
            Get
                Return ResourceManager.GetString("Q1089", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q109() As String
            Get
                Return ResourceManager.GetString("Q109", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1090() As String
            Get
                Return ResourceManager.GetString("Q1090", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1091() As String
            Get
                Return ResourceManager.GetString("Q1091", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1092() As String
            Get
                Return ResourceManager.GetString("Q1092", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1093() As String
            Get
                Return ResourceManager.GetString("Q1093", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1094() As String
            Get
                Return ResourceManager.GetString("Q1094", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1095() As String
            Get
                Return ResourceManager.GetString("Q1095", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1096() As String
            Get
                Return ResourceManager.GetString("Q1096", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1097() As String
            Get
                Return ResourceManager.GetString("Q1097", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1098() As String
            Get
                Return ResourceManager.GetString("Q1098", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1099() As String
            Get
                Return ResourceManager.GetString("Q1099", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q11() As String
            Get
                Return ResourceManager.GetString("Q11", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q110() As String
            Get
                Return ResourceManager.GetString("Q110", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1100() As String
            Get
                Return ResourceManager.GetString("Q1100", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1101() As String
            Get
                Return ResourceManager.GetString("Q1101", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1102() As String
            Get
                Return ResourceManager.GetString("Q1102", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1103() As String
            Get
                Return ResourceManager.GetString("Q1103", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1104() As String
            Get
                Return ResourceManager.GetString("Q1104", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1105() As String
            Get
                Return ResourceManager.GetString("Q1105", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1106() As String
            Get
                Return ResourceManager.GetString("Q1106", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1107() As String
            Get
                Return ResourceManager.GetString("Q1107", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1108() As String
            Get
                Return ResourceManager.GetString("Q1108", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1109() As String
            Get
                Return ResourceManager.GetString("Q1109", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q111() As String
            Get
                Return ResourceManager.GetString("Q111", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1110() As String
            Get
                Return ResourceManager.GetString("Q1110", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1111() As String
            Get
                Return ResourceManager.GetString("Q1111", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1112() As String
            Get
                Return ResourceManager.GetString("Q1112", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1113() As String
            Get
                Return ResourceManager.GetString("Q1113", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1114() As String
            Get
                Return ResourceManager.GetString("Q1114", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1115() As String
            Get
                Return ResourceManager.GetString("Q1115", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1116() As String
            Get
                Return ResourceManager.GetString("Q1116", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1117() As String
            Get
                Return ResourceManager.GetString("Q1117", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1118() As String
            Get
                Return ResourceManager.GetString("Q1118", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1119() As String
            Get
                Return ResourceManager.GetString("Q1119", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q112() As String
            Get
                Return ResourceManager.GetString("Q112", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1120() As String
            Get
                Return ResourceManager.GetString("Q1120", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1121() As String
            Get
                Return ResourceManager.GetString("Q1121", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1122() As String
            Get
                Return ResourceManager.GetString("Q1122", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1123() As String
            Get
                Return ResourceManager.GetString("Q1123", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1124() As String
            Get
                Return ResourceManager.GetString("Q1124", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1125() As String
            Get
                Return ResourceManager.GetString("Q1125", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1126() As String
            Get
                Return ResourceManager.GetString("Q1126", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1127() As String
            Get
                Return ResourceManager.GetString("Q1127", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1128() As String
            Get
                Return ResourceManager.GetString("Q1128", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1129() As String
            Get
                Return ResourceManager.GetString("Q1129", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q113() As String
            Get
                Return ResourceManager.GetString("Q113", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1130() As String
            Get
                Return ResourceManager.GetString("Q1130", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1131() As String
            Get
                Return ResourceManager.GetString("Q1131", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1132() As String
            Get
                Return ResourceManager.GetString("Q1132", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1133() As String
            Get
                Return ResourceManager.GetString("Q1133", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1134() As String
            Get
                Return ResourceManager.GetString("Q1134", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1135() As String
            Get
                Return ResourceManager.GetString("Q1135", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1136() As String
            Get
                Return ResourceManager.GetString("Q1136", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1137() As String
            Get
                Return ResourceManager.GetString("Q1137", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1138() As String
            Get
                Return ResourceManager.GetString("Q1138", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1139() As String
            Get
                Return ResourceManager.GetString("Q1139", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q114() As String
            Get
                Return ResourceManager.GetString("Q114", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1140() As String
            Get
                Return ResourceManager.GetString("Q1140", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1141() As String
            Get
                Return ResourceManager.GetString("Q1141", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1142() As String
            Get
                Return ResourceManager.GetString("Q1142", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1143() As String
            Get
                Return ResourceManager.GetString("Q1143", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1144() As String
            Get
                Return ResourceManager.GetString("Q1144", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1145() As String
            Get
                Return ResourceManager.GetString("Q1145", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1146() As String
            Get
                Return ResourceManager.GetString("Q1146", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1147() As String
            Get
                Return ResourceManager.GetString("Q1147", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1148() As String
            Get
                Return ResourceManager.GetString("Q1148", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1149() As String
            Get
                Return ResourceManager.GetString("Q1149", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q115() As String
            Get
                Return ResourceManager.GetString("Q115", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1150() As String
            Get
                Return ResourceManager.GetString("Q1150", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1151() As String
            Get
                Return ResourceManager.GetString("Q1151", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1152() As String
            Get
                Return ResourceManager.GetString("Q1152", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1153() As String
            Get
                Return ResourceManager.GetString("Q1153", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1154() As String
            Get
                Return ResourceManager.GetString("Q1154", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1155() As String
            Get
                Return ResourceManager.GetString("Q1155", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1156() As String
            Get
                Return ResourceManager.GetString("Q1156", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1157() As String
            Get
                Return ResourceManager.GetString("Q1157", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1158() As String
            Get
                Return ResourceManager.GetString("Q1158", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1159() As String
            Get
                Return ResourceManager.GetString("Q1159", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q116() As String
            Get
                Return ResourceManager.GetString("Q116", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1160() As String
            Get
                Return ResourceManager.GetString("Q1160", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1161() As String
            Get
                Return ResourceManager.GetString("Q1161", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1162() As String
            Get
                Return ResourceManager.GetString("Q1162", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1163() As String
            Get
                Return ResourceManager.GetString("Q1163", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1164() As String
            Get
                Return ResourceManager.GetString("Q1164", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1165() As String
            Get
                Return ResourceManager.GetString("Q1165", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1166() As String
            Get
                Return ResourceManager.GetString("Q1166", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1167() As String
            Get
                Return ResourceManager.GetString("Q1167", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1168() As String
            Get
                Return ResourceManager.GetString("Q1168", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1169() As String
            Get
                Return ResourceManager.GetString("Q1169", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q117() As String
            Get
                Return ResourceManager.GetString("Q117", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1170() As String
            Get
                Return ResourceManager.GetString("Q1170", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1171() As String
            Get
                Return ResourceManager.GetString("Q1171", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1172() As String
            Get
                Return ResourceManager.GetString("Q1172", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1173() As String
            Get
                Return ResourceManager.GetString("Q1173", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1174() As String
            Get
                Return ResourceManager.GetString("Q1174", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1175() As String
            Get
                Return ResourceManager.GetString("Q1175", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1176() As String
            Get
                Return ResourceManager.GetString("Q1176", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1177() As String
            Get
                Return ResourceManager.GetString("Q1177", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1178() As String
            Get
                Return ResourceManager.GetString("Q1178", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1179() As String
            Get
                Return ResourceManager.GetString("Q1179", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q118() As String
            Get
                Return ResourceManager.GetString("Q118", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1180() As String
            Get
                Return ResourceManager.GetString("Q1180", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1181() As String
            Get
                Return ResourceManager.GetString("Q1181", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1182() As String
            Get
                Return ResourceManager.GetString("Q1182", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1183() As String
            Get
                Return ResourceManager.GetString("Q1183", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1184() As String
            Get
                Return ResourceManager.GetString("Q1184", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1185() As String
            Get
                Return ResourceManager.GetString("Q1185", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1186() As String
            Get
                Return ResourceManager.GetString("Q1186", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1187() As String
            Get
                Return ResourceManager.GetString("Q1187", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1188() As String
            Get
                Return ResourceManager.GetString("Q1188", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1189() As String
            Get
                Return ResourceManager.GetString("Q1189", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q119() As String
            Get
                Return ResourceManager.GetString("Q119", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1190() As String
            Get
                Return ResourceManager.GetString("Q1190", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1191() As String
            Get
                Return ResourceManager.GetString("Q1191", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1192() As String
            Get
                Return ResourceManager.GetString("Q1192", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1193() As String
            Get
                Return ResourceManager.GetString("Q1193", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1194() As String
            Get
                Return ResourceManager.GetString("Q1194", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1195() As String
            Get
                Return ResourceManager.GetString("Q1195", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1196() As String
            Get
                Return ResourceManager.GetString("Q1196", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1197() As String
            Get
                Return ResourceManager.GetString("Q1197", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1198() As String
            Get
                Return ResourceManager.GetString("Q1198", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1199() As String
            Get
                Return ResourceManager.GetString("Q1199", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q12() As String
            Get
                Return ResourceManager.GetString("Q12", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q120() As String
            Get
                Return ResourceManager.GetString("Q120", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1200() As String
            Get
                Return ResourceManager.GetString("Q1200", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1201() As String
            Get
                Return ResourceManager.GetString("Q1201", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1202() As String
            Get
                Return ResourceManager.GetString("Q1202", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1203() As String
            Get
                Return ResourceManager.GetString("Q1203", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1204() As String
            Get
                Return ResourceManager.GetString("Q1204", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1205() As String
            Get
                Return ResourceManager.GetString("Q1205", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1206() As String
            Get
                Return ResourceManager.GetString("Q1206", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1207() As String
            Get
                Return ResourceManager.GetString("Q1207", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1208() As String
            Get
                Return ResourceManager.GetString("Q1208", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1209() As String
            Get
                Return ResourceManager.GetString("Q1209", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q121() As String
            Get
                Return ResourceManager.GetString("Q121", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1210() As String
            Get
                Return ResourceManager.GetString("Q1210", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1211() As String
            Get
                Return ResourceManager.GetString("Q1211", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1212() As String
            Get
                Return ResourceManager.GetString("Q1212", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Q1213() As String
            Get
                Return ResourceManager.GetString("Q1213", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
