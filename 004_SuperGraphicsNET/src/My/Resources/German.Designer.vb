Namespace My.Resources

    '''<summary>
    '''  Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class German

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        '''<summary>
        '''  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SuperGraphics.NET.German", GetType(German).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        '''  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property EN1000() As String
            Get
                Return ResourceManager.GetString("EN1000", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1001() As String
            Get
                Return ResourceManager.GetString("EN1001", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1002() As String
            Get
                Return ResourceManager.GetString("EN1002", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1003() As String
            Get
                Return ResourceManager.GetString("EN1003", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1004() As String
            Get
                Return ResourceManager.GetString("EN1004", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1005() As String
            Get
                Return ResourceManager.GetString("EN1005", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1006() As String
            Get
                Return ResourceManager.GetString("EN1006", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1007() As String
            Get
                Return ResourceManager.GetString("EN1007", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1008() As String
            Get
                Return ResourceManager.GetString("EN1008", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1009() As String
            Get
                Return ResourceManager.GetString("EN1009", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1010() As String
            Get
                Return ResourceManager.GetString("EN1010", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1011() As String
            Get
                Return ResourceManager.GetString("EN1011", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1012() As String
            Get
                Return ResourceManager.GetString("EN1012", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1013() As String
            Get
                Return ResourceManager.GetString("EN1013", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1014() As String
            Get
                Return ResourceManager.GetString("EN1014", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1015() As String
            Get
                Return ResourceManager.GetString("EN1015", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1016() As String
            Get
                Return ResourceManager.GetString("EN1016", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1017() As String
            Get
                Return ResourceManager.GetString("EN1017", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1018() As String
            Get
                Return ResourceManager.GetString("EN1018", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1019() As String
            Get
                Return ResourceManager.GetString("EN1019", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1020() As String
            Get
                Return ResourceManager.GetString("EN1020", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1021() As String
            Get
                Return ResourceManager.GetString("EN1021", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1022() As String
            Get
                Return ResourceManager.GetString("EN1022", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1023() As String
            Get
                Return ResourceManager.GetString("EN1023", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1024() As String
            Get
                Return ResourceManager.GetString("EN1024", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1025() As String
            Get
                Return ResourceManager.GetString("EN1025", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1026() As String
            Get
                Return ResourceManager.GetString("EN1026", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1027() As String
            Get
                Return ResourceManager.GetString("EN1027", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1028() As String
            Get
                Return ResourceManager.GetString("EN1028", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1029() As String
            Get
                Return ResourceManager.GetString("EN1029", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1030() As String
            Get
                Return ResourceManager.GetString("EN1030", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1031() As String
            Get
                Return ResourceManager.GetString("EN1031", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1032() As String
            Get
                Return ResourceManager.GetString("EN1032", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1033() As String
            Get
                Return ResourceManager.GetString("EN1033", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1034() As String
            Get
                Return ResourceManager.GetString("EN1034", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1035() As String
            Get
                Return ResourceManager.GetString("EN1035", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1036() As String
            Get
                Return ResourceManager.GetString("EN1036", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1037() As String
            Get
                Return ResourceManager.GetString("EN1037", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1038() As String
            Get
                Return ResourceManager.GetString("EN1038", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1039() As String
            Get
                Return ResourceManager.GetString("EN1039", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1040() As String
            Get
                Return ResourceManager.GetString("EN1040", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1041() As String
            Get
                Return ResourceManager.GetString("EN1041", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1042() As String
            Get
                Return ResourceManager.GetString("EN1042", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1043() As String
            Get
                Return ResourceManager.GetString("EN1043", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1044() As String
            Get
                Return ResourceManager.GetString("EN1044", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1045() As String
            Get
                Return ResourceManager.GetString("EN1045", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1046() As String
            Get
                Return ResourceManager.GetString("EN1046", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1047() As String
            Get
                Return ResourceManager.GetString("EN1047", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1048() As String
            Get
                Return ResourceManager.GetString("EN1048", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1049() As String
            Get
                Return ResourceManager.GetString("EN1049", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1050() As String
            Get
                Return ResourceManager.GetString("EN1050", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1051() As String
            Get
                Return ResourceManager.GetString("EN1051", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1052() As String
            Get
                Return ResourceManager.GetString("EN1052", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1053() As String
            Get
                Return ResourceManager.GetString("EN1053", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1054() As String
            Get
                Return ResourceManager.GetString("EN1054", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1055() As String
            Get
                Return ResourceManager.GetString("EN1055", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1056() As String
            Get
                Return ResourceManager.GetString("EN1056", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1057() As String
            Get
                Return ResourceManager.GetString("EN1057", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1058() As String
            Get
                Return ResourceManager.GetString("EN1058", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1059() As String
            Get
                Return ResourceManager.GetString("EN1059", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1060() As String
            Get
                Return ResourceManager.GetString("EN1060", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1061() As String
            Get
                Return ResourceManager.GetString("EN1061", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1062() As String
            Get
                Return ResourceManager.GetString("EN1062", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1063() As String
            Get
                Return ResourceManager.GetString("EN1063", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1064() As String
            Get
                Return ResourceManager.GetString("EN1064", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1065() As String
            Get
                Return ResourceManager.GetString("EN1065", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1066() As String
            Get
                Return ResourceManager.GetString("EN1066", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1067() As String
            Get
                Return ResourceManager.GetString("EN1067", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1068() As String
            Get
                Return ResourceManager.GetString("EN1068", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1069() As String
            Get
                Return ResourceManager.GetString("EN1069", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1070() As String
            Get
                Return ResourceManager.GetString("EN1070", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1071() As String
            Get
                Return ResourceManager.GetString("EN1071", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1072() As String
            Get
                Return ResourceManager.GetString("EN1072", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1073() As String
            Get
                Return ResourceManager.GetString("EN1073", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1074() As String
            Get
                Return ResourceManager.GetString("EN1074", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1075() As String
            Get
                Return ResourceManager.GetString("EN1075", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1076() As String
            Get
                Return ResourceManager.GetString("EN1076", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1077() As String
            Get
                Return ResourceManager.GetString("EN1077", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1078() As String
            Get
                Return ResourceManager.GetString("EN1078", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1079() As String
            Get
                Return ResourceManager.GetString("EN1079", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1080() As String
            Get
                Return ResourceManager.GetString("EN1080", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1081() As String
            Get
                Return ResourceManager.GetString("EN1081", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1082() As String
            Get
                Return ResourceManager.GetString("EN1082", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1083() As String
            Get
                Return ResourceManager.GetString("EN1083", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1084() As String
            Get
                Return ResourceManager.GetString("EN1084", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1085() As String
            Get
                Return ResourceManager.GetString("EN1085", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1086() As String
            Get
                Return ResourceManager.GetString("EN1086", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1087() As String
            Get
                Return ResourceManager.GetString("EN1087", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1088() As String
            Get
                Return ResourceManager.GetString("EN1088", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1089() As String
            Get
                Return ResourceManager.GetString("EN1089", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1090() As String
            Get
                Return ResourceManager.GetString("EN1090", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1091() As String
            Get
                Return ResourceManager.GetString("EN1091", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1092() As String
            Get
                Return ResourceManager.GetString("EN1092", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1093() As String
            Get
                Return ResourceManager.GetString("EN1093", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1094() As String
            Get
                Return ResourceManager.GetString("EN1094", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1095() As String
            Get
                Return ResourceManager.GetString("EN1095", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1096() As String
            Get
                Return ResourceManager.GetString("EN1096", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1097() As String
            Get
                Return ResourceManager.GetString("EN1097", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1098() As String
            Get
                Return ResourceManager.GetString("EN1098", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1099() As String
            Get
                Return ResourceManager.GetString("EN1099", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1100() As String
            Get
                Return ResourceManager.GetString("EN1100", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1101() As String
            Get
                Return ResourceManager.GetString("EN1101", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1102() As String
            Get
                Return ResourceManager.GetString("EN1102", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1103() As String
            Get
                Return ResourceManager.GetString("EN1103", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1104() As String
            Get
                Return ResourceManager.GetString("EN1104", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1105() As String
            Get
                Return ResourceManager.GetString("EN1105", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1106() As String
            Get
                Return ResourceManager.GetString("EN1106", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1107() As String
            Get
                Return ResourceManager.GetString("EN1107", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1108() As String
            Get
                Return ResourceManager.GetString("EN1108", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1109() As String
            Get
                Return ResourceManager.GetString("EN1109", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1110() As String
            Get
                Return ResourceManager.GetString("EN1110", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1111() As String
            Get
                Return ResourceManager.GetString("EN1111", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1112() As String
            Get
                Return ResourceManager.GetString("EN1112", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1113() As String
            Get
                Return ResourceManager.GetString("EN1113", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1114() As String
            Get
                Return ResourceManager.GetString("EN1114", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1115() As String
            Get
                Return ResourceManager.GetString("EN1115", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1116() As String
            Get
                Return ResourceManager.GetString("EN1116", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1117() As String
            Get
                Return ResourceManager.GetString("EN1117", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1118() As String
            Get
                Return ResourceManager.GetString("EN1118", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1119() As String
            Get
                Return ResourceManager.GetString("EN1119", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1120() As String
            Get
                Return ResourceManager.GetString("EN1120", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1121() As String
            Get
                Return ResourceManager.GetString("EN1121", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1122() As String
            Get
                Return ResourceManager.GetString("EN1122", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1123() As String
            Get
                Return ResourceManager.GetString("EN1123", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1124() As String
            Get
                Return ResourceManager.GetString("EN1124", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1125() As String
            Get
                Return ResourceManager.GetString("EN1125", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1126() As String
            Get
                Return ResourceManager.GetString("EN1126", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1127() As String
            Get
                Return ResourceManager.GetString("EN1127", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1128() As String
            Get
                Return ResourceManager.GetString("EN1128", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1129() As String
            Get
                Return ResourceManager.GetString("EN1129", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1130() As String
            Get
                Return ResourceManager.GetString("EN1130", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1131() As String
            Get
                Return ResourceManager.GetString("EN1131", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1132() As String
            Get
                Return ResourceManager.GetString("EN1132", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1133() As String
            Get
                Return ResourceManager.GetString("EN1133", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1134() As String
            Get
                Return ResourceManager.GetString("EN1134", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1135() As String
            Get
                Return ResourceManager.GetString("EN1135", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1136() As String
            Get
                Return ResourceManager.GetString("EN1136", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1137() As String
            Get
                Return ResourceManager.GetString("EN1137", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1138() As String
            Get
                Return ResourceManager.GetString("EN1138", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1139() As String
            Get
                Return ResourceManager.GetString("EN1139", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1140() As String
            Get
                Return ResourceManager.GetString("EN1140", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1141() As String
            Get
                Return ResourceManager.GetString("EN1141", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1142() As String
            Get
                Return ResourceManager.GetString("EN1142", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1143() As String
            Get
                Return ResourceManager.GetString("EN1143", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1144() As String
            Get
                Return ResourceManager.GetString("EN1144", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1145() As String
            Get
                Return ResourceManager.GetString("EN1145", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1146() As String
            Get
                Return ResourceManager.GetString("EN1146", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1147() As String
            Get
                Return ResourceManager.GetString("EN1147", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1148() As String
            Get
                Return ResourceManager.GetString("EN1148", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1149() As String
            Get
                Return ResourceManager.GetString("EN1149", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1150() As String
            Get
                Return ResourceManager.GetString("EN1150", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1151() As String
            Get
                Return ResourceManager.GetString("EN1151", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1152() As String
            Get
                Return ResourceManager.GetString("EN1152", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1153() As String
            Get
                Return ResourceManager.GetString("EN1153", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1154() As String
            Get
                Return ResourceManager.GetString("EN1154", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1155() As String
            Get
                Return ResourceManager.GetString("EN1155", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1156() As String
            Get
                Return ResourceManager.GetString("EN1156", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1157() As String
            Get
                Return ResourceManager.GetString("EN1157", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1158() As String
            Get
                Return ResourceManager.GetString("EN1158", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1159() As String
            Get
                Return ResourceManager.GetString("EN1159", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1160() As String
            Get
                Return ResourceManager.GetString("EN1160", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1161() As String
            Get
                Return ResourceManager.GetString("EN1161", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1162() As String
            Get
                Return ResourceManager.GetString("EN1162", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1163() As String
            Get
                Return ResourceManager.GetString("EN1163", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1164() As String
            Get
                Return ResourceManager.GetString("EN1164", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1165() As String
            Get
                Return ResourceManager.GetString("EN1165", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1166() As String
            Get
                Return ResourceManager.GetString("EN1166", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1167() As String
            Get
                Return ResourceManager.GetString("EN1167", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1168() As String
            Get
                Return ResourceManager.GetString("EN1168", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1169() As String
            Get
                Return ResourceManager.GetString("EN1169", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1170() As String
            Get
                Return ResourceManager.GetString("EN1170", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1171() As String
            Get
                Return ResourceManager.GetString("EN1171", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1172() As String
            Get
                Return ResourceManager.GetString("EN1172", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1173() As String
            Get
                Return ResourceManager.GetString("EN1173", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1174() As String
            Get
                Return ResourceManager.GetString("EN1174", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1175() As String
            Get
                Return ResourceManager.GetString("EN1175", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1176() As String
            Get
                Return ResourceManager.GetString("EN1176", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1177() As String
            Get
                Return ResourceManager.GetString("EN1177", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1178() As String
            Get
                Return ResourceManager.GetString("EN1178", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1179() As String
            Get
                Return ResourceManager.GetString("EN1179", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1180() As String
            Get
                Return ResourceManager.GetString("EN1180", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1181() As String
            Get
                Return ResourceManager.GetString("EN1181", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1182() As String
            Get
                Return ResourceManager.GetString("EN1182", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1183() As String
            Get
                Return ResourceManager.GetString("EN1183", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1184() As String
            Get
                Return ResourceManager.GetString("EN1184", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1185() As String
            Get
                Return ResourceManager.GetString("EN1185", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1186() As String
            Get
                Return ResourceManager.GetString("EN1186", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1187() As String
            Get
                Return ResourceManager.GetString("EN1187", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1188() As String
            Get
                Return ResourceManager.GetString("EN1188", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1189() As String
            Get
                Return ResourceManager.GetString("EN1189", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1190() As String
            Get
                Return ResourceManager.GetString("EN1190", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1191() As String
            Get
                Return ResourceManager.GetString("EN1191", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1192() As String
            Get
                Return ResourceManager.GetString("EN1192", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1193() As String
            Get
                Return ResourceManager.GetString("EN1193", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1194() As String
            Get
                Return ResourceManager.GetString("EN1194", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1195() As String
            Get
                Return ResourceManager.GetString("EN1195", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1196() As String
            Get
                Return ResourceManager.GetString("EN1196", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1197() As String
            Get
                Return ResourceManager.GetString("EN1197", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1198() As String
            Get
                Return ResourceManager.GetString("EN1198", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1199() As String
            Get
                Return ResourceManager.GetString("EN1199", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1200() As String
            Get
                Return ResourceManager.GetString("EN1200", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1201() As String
            Get
                Return ResourceManager.GetString("EN1201", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1202() As String
            Get
                Return ResourceManager.GetString("EN1202", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1203() As String
            Get
                Return ResourceManager.GetString("EN1203", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1204() As String
            Get
                Return ResourceManager.GetString("EN1204", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1205() As String
            Get
                Return ResourceManager.GetString("EN1205", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1206() As String
            Get
                Return ResourceManager.GetString("EN1206", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1207() As String
            Get
                Return ResourceManager.GetString("EN1207", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1208() As String
            Get
                Return ResourceManager.GetString("EN1208", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1209() As String
            Get
                Return ResourceManager.GetString("EN1209", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1210() As String
            Get
                Return ResourceManager.GetString("EN1210", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1211() As String
            Get
                Return ResourceManager.GetString("EN1211", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1212() As String
            Get
                Return ResourceManager.GetString("EN1212", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1213() As String
            Get
                Return ResourceManager.GetString("EN1213", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1214() As String
            Get
                Return ResourceManager.GetString("EN1214", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1215() As String
            Get
                Return ResourceManager.GetString("EN1215", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1216() As String
            Get
                Return ResourceManager.GetString("EN1216", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1217() As String
            Get
                Return ResourceManager.GetString("EN1217", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1218() As String
            Get
                Return ResourceManager.GetString("EN1218", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1219() As String
            Get
                Return ResourceManager.GetString("EN1219", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1220() As String
            Get
                Return ResourceManager.GetString("EN1220", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1221() As String
            Get
                Return ResourceManager.GetString("EN1221", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1222() As String
            Get
                Return ResourceManager.GetString("EN1222", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1223() As String
            Get
                Return ResourceManager.GetString("EN1223", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1224() As String
            Get
                Return ResourceManager.GetString("EN1224", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1225() As String
            Get
                Return ResourceManager.GetString("EN1225", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1226() As String
            Get
                Return ResourceManager.GetString("EN1226", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1227() As String
            Get
                Return ResourceManager.GetString("EN1227", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1228() As String
            Get
                Return ResourceManager.GetString("EN1228", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1229() As String
            Get
                Return ResourceManager.GetString("EN1229", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1230() As String
            Get
                Return ResourceManager.GetString("EN1230", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1231() As String
            Get
                Return ResourceManager.GetString("EN1231", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1232() As String
            Get
                Return ResourceManager.GetString("EN1232", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1233() As String
            Get
                Return ResourceManager.GetString("EN1233", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1234() As String
            Get
                Return ResourceManager.GetString("EN1234", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1235() As String
            Get
                Return ResourceManager.GetString("EN1235", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1236() As String
            Get
                Return ResourceManager.GetString("EN1236", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1237() As String
            Get
                Return ResourceManager.GetString("EN1237", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1238() As String
            Get
                Return ResourceManager.GetString("EN1238", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1239() As String
            Get
                Return ResourceManager.GetString("EN1239", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1240() As String
            Get
                Return ResourceManager.GetString("EN1240", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1241() As String
            Get
                Return ResourceManager.GetString("EN1241", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1242() As String
            Get
                Return ResourceManager.GetString("EN1242", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1243() As String
            Get
                Return ResourceManager.GetString("EN1243", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1244() As String
            Get
                Return ResourceManager.GetString("EN1244", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1245() As String
            Get
                Return ResourceManager.GetString("EN1245", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1246() As String
            Get
                Return ResourceManager.GetString("EN1246", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1247() As String
            Get
                Return ResourceManager.GetString("EN1247", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1248() As String
            Get
                Return ResourceManager.GetString("EN1248", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1249() As String
            Get
                Return ResourceManager.GetString("EN1249", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1250() As String
            Get
                Return ResourceManager.GetString("EN1250", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1251() As String
            Get
                Return ResourceManager.GetString("EN1251", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1252() As String
            Get
                Return ResourceManager.GetString("EN1252", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1253() As String
            Get
                Return ResourceManager.GetString("EN1253", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1254() As String
            Get
                Return ResourceManager.GetString("EN1254", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1255() As String
            Get
                Return ResourceManager.GetString("EN1255", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1256() As String
            Get
                Return ResourceManager.GetString("EN1256", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1257() As String
            Get
                Return ResourceManager.GetString("EN1257", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1258() As String
            Get
                Return ResourceManager.GetString("EN1258", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1259() As String
            Get
                Return ResourceManager.GetString("EN1259", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1260() As String
            Get
                Return ResourceManager.GetString("EN1260", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1261() As String
            Get
                Return ResourceManager.GetString("EN1261", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1262() As String
            Get
                Return ResourceManager.GetString("EN1262", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1263() As String
            Get
                Return ResourceManager.GetString("EN1263", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1264() As String
            Get
                Return ResourceManager.GetString("EN1264", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1265() As String
            Get
                Return ResourceManager.GetString("EN1265", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1266() As String
            Get
                Return ResourceManager.GetString("EN1266", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1267() As String
            Get
                Return ResourceManager.GetString("EN1267", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1268() As String
            Get
                Return ResourceManager.GetString("EN1268", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1269() As String
            Get
                Return ResourceManager.GetString("EN1269", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1270() As String
            Get
                Return ResourceManager.GetString("EN1270", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1271() As String
            Get
                Return ResourceManager.GetString("EN1271", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1272() As String
            Get
                Return ResourceManager.GetString("EN1272", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1273() As String
            Get
                Return ResourceManager.GetString("EN1273", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1274() As String
            Get
                Return ResourceManager.GetString("EN1274", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1275() As String
            Get
                Return ResourceManager.GetString("EN1275", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1276() As String
            Get
                Return ResourceManager.GetString("EN1276", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1277() As String
            Get
                Return ResourceManager.GetString("EN1277", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1278() As String
            Get
                Return ResourceManager.GetString("EN1278", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1279() As String
            Get
                Return ResourceManager.GetString("EN1279", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1280() As String
            Get
                Return ResourceManager.GetString("EN1280", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1281() As String
            Get
                Return ResourceManager.GetString("EN1281", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1282() As String
            Get
                Return ResourceManager.GetString("EN1282", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1283() As String
            Get
                Return ResourceManager.GetString("EN1283", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1284() As String
            Get
                Return ResourceManager.GetString("EN1284", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1285() As String
            Get
                Return ResourceManager.GetString("EN1285", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1286() As String
            Get
                Return ResourceManager.GetString("EN1286", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1287() As String
            Get
                Return ResourceManager.GetString("EN1287", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1288() As String
            Get
                Return ResourceManager.GetString("EN1288", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1289() As String
            Get
                Return ResourceManager.GetString("EN1289", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1290() As String
            Get
                Return ResourceManager.GetString("EN1290", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1291() As String
            Get
                Return ResourceManager.GetString("EN1291", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1292() As String
            Get
                Return ResourceManager.GetString("EN1292", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1293() As String
            Get
                Return ResourceManager.GetString("EN1293", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1294() As String
            Get
                Return ResourceManager.GetString("EN1294", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1295() As String
            Get
                Return ResourceManager.GetString("EN1295", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1296() As String
            Get
                Return ResourceManager.GetString("EN1296", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1297() As String
            Get
                Return ResourceManager.GetString("EN1297", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1298() As String
            Get
                Return ResourceManager.GetString("EN1298", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1299() As String
            Get
                Return ResourceManager.GetString("EN1299", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1300() As String
            Get
                Return ResourceManager.GetString("EN1300", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1301() As String
            Get
                Return ResourceManager.GetString("EN1301", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1302() As String
            Get
                Return ResourceManager.GetString("EN1302", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1303() As String
            Get
                Return ResourceManager.GetString("EN1303", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1304() As String
            Get
                Return ResourceManager.GetString("EN1304", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1305() As String
            Get
                Return ResourceManager.GetString("EN1305", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1306() As String
            Get
                Return ResourceManager.GetString("EN1306", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1307() As String
            Get
                Return ResourceManager.GetString("EN1307", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1308() As String
            Get
                Return ResourceManager.GetString("EN1308", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1309() As String
            Get
                Return ResourceManager.GetString("EN1309", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1310() As String
            Get
                Return ResourceManager.GetString("EN1310", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1311() As String
            Get
                Return ResourceManager.GetString("EN1311", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1312() As String
            Get
                Return ResourceManager.GetString("EN1312", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1313() As String
            Get
                Return ResourceManager.GetString("EN1313", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1314() As String
            Get
                Return ResourceManager.GetString("EN1314", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1315() As String
            Get
                Return ResourceManager.GetString("EN1315", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1316() As String
            Get
                Return ResourceManager.GetString("EN1316", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1317() As String
            Get
                Return ResourceManager.GetString("EN1317", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1318() As String
            Get
                Return ResourceManager.GetString("EN1318", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1319() As String
            Get
                Return ResourceManager.GetString("EN1319", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1320() As String
            Get
                Return ResourceManager.GetString("EN1320", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1321() As String
            Get
                Return ResourceManager.GetString("EN1321", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1322() As String
            Get
                Return ResourceManager.GetString("EN1322", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1323() As String
            Get
                Return ResourceManager.GetString("EN1323", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1324() As String
            Get
                Return ResourceManager.GetString("EN1324", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1325() As String
            Get
                Return ResourceManager.GetString("EN1325", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1326() As String
            Get
                Return ResourceManager.GetString("EN1326", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1327() As String
            Get
                Return ResourceManager.GetString("EN1327", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1328() As String
            Get
                Return ResourceManager.GetString("EN1328", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1329() As String
            Get
                Return ResourceManager.GetString("EN1329", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1330() As String
            Get
                Return ResourceManager.GetString("EN1330", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1331() As String
            Get
                Return ResourceManager.GetString("EN1331", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1332() As String
            Get
                Return ResourceManager.GetString("EN1332", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1333() As String
            Get
                Return ResourceManager.GetString("EN1333", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1334() As String
            Get
                Return ResourceManager.GetString("EN1334", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1335() As String
            Get
                Return ResourceManager.GetString("EN1335", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1336() As String
            Get
                Return ResourceManager.GetString("EN1336", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1337() As String
            Get
                Return ResourceManager.GetString("EN1337", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1338() As String
            Get
                Return ResourceManager.GetString("EN1338", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1339() As String
            Get
                Return ResourceManager.GetString("EN1339", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1340() As String
            Get
                Return ResourceManager.GetString("EN1340", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1341() As String
            Get
                Return ResourceManager.GetString("EN1341", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1342() As String
            Get
                Return ResourceManager.GetString("EN1342", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1343() As String
            Get
                Return ResourceManager.GetString("EN1343", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1344() As String
            Get
                Return ResourceManager.GetString("EN1344", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1345() As String
            Get
                Return ResourceManager.GetString("EN1345", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1346() As String
            Get
                Return ResourceManager.GetString("EN1346", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1347() As String
            Get
                Return ResourceManager.GetString("EN1347", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1348() As String
            Get
                Return ResourceManager.GetString("EN1348", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1349() As String
            Get
                Return ResourceManager.GetString("EN1349", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1350() As String
            Get
                Return ResourceManager.GetString("EN1350", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1351() As String
            Get
                Return ResourceManager.GetString("EN1351", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1352() As String
            Get
                Return ResourceManager.GetString("EN1352", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1353() As String
            Get
                Return ResourceManager.GetString("EN1353", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1354() As String
            Get
                Return ResourceManager.GetString("EN1354", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1355() As String
            Get
                Return ResourceManager.GetString("EN1355", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1356() As String
            Get
                Return ResourceManager.GetString("EN1356", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1357() As String
            Get
                Return ResourceManager.GetString("EN1357", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1358() As String
            Get
                Return ResourceManager.GetString("EN1358", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1359() As String
            Get
                Return ResourceManager.GetString("EN1359", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1360() As String
            Get
                Return ResourceManager.GetString("EN1360", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1361() As String
            Get
                Return ResourceManager.GetString("EN1361", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1362() As String
            Get
                Return ResourceManager.GetString("EN1362", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1363() As String
            Get
                Return ResourceManager.GetString("EN1363", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1364() As String
            Get
                Return ResourceManager.GetString("EN1364", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1365() As String
            Get
                Return ResourceManager.GetString("EN1365", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1366() As String
            Get
                Return ResourceManager.GetString("EN1366", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1367() As String
            Get
                Return ResourceManager.GetString("EN1367", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1368() As String
            Get
                Return ResourceManager.GetString("EN1368", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1369() As String
            Get
                Return ResourceManager.GetString("EN1369", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1370() As String
            Get
                Return ResourceManager.GetString("EN1370", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1371() As String
            Get
                Return ResourceManager.GetString("EN1371", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1372() As String
            Get
                Return ResourceManager.GetString("EN1372", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1373() As String
            Get
                Return ResourceManager.GetString("EN1373", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1374() As String
            Get
                Return ResourceManager.GetString("EN1374", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1375() As String
            Get
                Return ResourceManager.GetString("EN1375", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1376() As String
            Get
                Return ResourceManager.GetString("EN1376", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1377() As String
            Get
                Return ResourceManager.GetString("EN1377", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1378() As String
            Get
                Return ResourceManager.GetString("EN1378", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1379() As String
            Get
                Return ResourceManager.GetString("EN1379", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1380() As String
            Get
                Return ResourceManager.GetString("EN1380", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1381() As String
            Get
                Return ResourceManager.GetString("EN1381", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1382() As String
            Get
                Return ResourceManager.GetString("EN1382", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1383() As String
            Get
                Return ResourceManager.GetString("EN1383", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1384() As String
            Get
                Return ResourceManager.GetString("EN1384", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1385() As String
            Get
                Return ResourceManager.GetString("EN1385", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1386() As String
            Get
                Return ResourceManager.GetString("EN1386", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1387() As String
            Get
                Return ResourceManager.GetString("EN1387", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1388() As String
            Get
                Return ResourceManager.GetString("EN1388", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1389() As String
            Get
                Return ResourceManager.GetString("EN1389", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1390() As String
            Get
                Return ResourceManager.GetString("EN1390", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1391() As String
            Get
                Return ResourceManager.GetString("EN1391", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1392() As String
            Get
                Return ResourceManager.GetString("EN1392", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1393() As String
            Get
                Return ResourceManager.GetString("EN1393", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1394() As String
            Get
                Return ResourceManager.GetString("EN1394", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1395() As String
            Get
                Return ResourceManager.GetString("EN1395", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1396() As String
            Get
                Return ResourceManager.GetString("EN1396", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1397() As String
            Get
                Return ResourceManager.GetString("EN1397", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1398() As String
            Get
                Return ResourceManager.GetString("EN1398", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1399() As String
            Get
                Return ResourceManager.GetString("EN1399", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1400() As String
            Get
                Return ResourceManager.GetString("EN1400", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1401() As String
            Get
                Return ResourceManager.GetString("EN1401", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1402() As String
            Get
                Return ResourceManager.GetString("EN1402", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1403() As String
            Get
                Return ResourceManager.GetString("EN1403", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1404() As String
            Get
                Return ResourceManager.GetString("EN1404", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1405() As String
            Get
                Return ResourceManager.GetString("EN1405", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1406() As String
            Get
                Return ResourceManager.GetString("EN1406", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1407() As String
            Get
                Return ResourceManager.GetString("EN1407", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1408() As String
            Get
                Return ResourceManager.GetString("EN1408", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1409() As String
            Get
                Return ResourceManager.GetString("EN1409", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1410() As String
            Get
                Return ResourceManager.GetString("EN1410", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1411() As String
            Get
                Return ResourceManager.GetString("EN1411", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1412() As String
            Get
                Return ResourceManager.GetString("EN1412", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1413() As String
            Get
                Return ResourceManager.GetString("EN1413", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1414() As String
            Get
                Return ResourceManager.GetString("EN1414", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1415() As String
            Get
                Return ResourceManager.GetString("EN1415", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1416() As String
            Get
                Return ResourceManager.GetString("EN1416", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1417() As String
            Get
                Return ResourceManager.GetString("EN1417", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1418() As String
            Get
                Return ResourceManager.GetString("EN1418", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1419() As String
            Get
                Return ResourceManager.GetString("EN1419", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1420() As String
            Get
                Return ResourceManager.GetString("EN1420", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1421() As String
            Get
                Return ResourceManager.GetString("EN1421", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1422() As String
            Get
                Return ResourceManager.GetString("EN1422", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1423() As String
            Get
                Return ResourceManager.GetString("EN1423", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1424() As String
            Get
                Return ResourceManager.GetString("EN1424", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1425() As String
            Get
                Return ResourceManager.GetString("EN1425", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1426() As String
            Get
                Return ResourceManager.GetString("EN1426", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1427() As String
            Get
                Return ResourceManager.GetString("EN1427", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1428() As String
            Get
                Return ResourceManager.GetString("EN1428", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1429() As String
            Get
                Return ResourceManager.GetString("EN1429", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1430() As String
            Get
                Return ResourceManager.GetString("EN1430", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1431() As String
            Get
                Return ResourceManager.GetString("EN1431", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1432() As String
            Get
                Return ResourceManager.GetString("EN1432", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1433() As String
            Get
                Return ResourceManager.GetString("EN1433", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1434() As String
            Get
                Return ResourceManager.GetString("EN1434", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1435() As String
            Get
                Return ResourceManager.GetString("EN1435", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1436() As String
            Get
                Return ResourceManager.GetString("EN1436", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1437() As String
            Get
                Return ResourceManager.GetString("EN1437", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1438() As String
            Get
                Return ResourceManager.GetString("EN1438", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1439() As String
            Get
                Return ResourceManager.GetString("EN1439", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1440() As String
            Get
                Return ResourceManager.GetString("EN1440", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1441() As String
            Get
                Return ResourceManager.GetString("EN1441", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1442() As String
            Get
                Return ResourceManager.GetString("EN1442", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1443() As String
            Get
                Return ResourceManager.GetString("EN1443", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1444() As String
            Get
                Return ResourceManager.GetString("EN1444", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1445() As String
            Get
                Return ResourceManager.GetString("EN1445", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1446() As String
            Get
                Return ResourceManager.GetString("EN1446", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1447() As String
            Get
                Return ResourceManager.GetString("EN1447", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1448() As String
            Get
                Return ResourceManager.GetString("EN1448", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1449() As String
            Get
                Return ResourceManager.GetString("EN1449", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1450() As String
            Get
                Return ResourceManager.GetString("EN1450", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1451() As String
            Get
                Return ResourceManager.GetString("EN1451", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1452() As String
            Get
                Return ResourceManager.GetString("EN1452", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1453() As String
            Get
                Return ResourceManager.GetString("EN1453", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1454() As String
            Get
                Return ResourceManager.GetString("EN1454", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1455() As String
            Get
                Return ResourceManager.GetString("EN1455", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1456() As String
            Get
                Return ResourceManager.GetString("EN1456", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1457() As String
            Get
                Return ResourceManager.GetString("EN1457", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1458() As String
            Get
                Return ResourceManager.GetString("EN1458", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1459() As String
            Get
                Return ResourceManager.GetString("EN1459", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1460() As String
            Get
                Return ResourceManager.GetString("EN1460", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1461() As String
            Get
                Return ResourceManager.GetString("EN1461", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1462() As String
            Get
                Return ResourceManager.GetString("EN1462", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1463() As String
            Get
                Return ResourceManager.GetString("EN1463", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1464() As String
            Get
                Return ResourceManager.GetString("EN1464", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1465() As String
            Get
                Return ResourceManager.GetString("EN1465", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1466() As String
            Get
                Return ResourceManager.GetString("EN1466", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1467() As String
            Get
                Return ResourceManager.GetString("EN1467", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1468() As String
            Get
                Return ResourceManager.GetString("EN1468", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1469() As String
            Get
                Return ResourceManager.GetString("EN1469", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1470() As String
            Get
                Return ResourceManager.GetString("EN1470", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1471() As String
            Get
                Return ResourceManager.GetString("EN1471", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1472() As String
            Get
                Return ResourceManager.GetString("EN1472", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1473() As String
            Get
                Return ResourceManager.GetString("EN1473", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1474() As String
            Get
                Return ResourceManager.GetString("EN1474", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1475() As String
            Get
                Return ResourceManager.GetString("EN1475", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1476() As String
            Get
                Return ResourceManager.GetString("EN1476", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1477() As String
            Get
                Return ResourceManager.GetString("EN1477", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1478() As String
            Get
                Return ResourceManager.GetString("EN1478", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1479() As String
            Get
                Return ResourceManager.GetString("EN1479", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1480() As String
            Get
                Return ResourceManager.GetString("EN1480", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1481() As String
            Get
                Return ResourceManager.GetString("EN1481", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1482() As String
            Get
                Return ResourceManager.GetString("EN1482", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1483() As String
            Get
                Return ResourceManager.GetString("EN1483", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1484() As String
            Get
                Return ResourceManager.GetString("EN1484", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1485() As String
            Get
                Return ResourceManager.GetString("EN1485", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1486() As String
            Get
                Return ResourceManager.GetString("EN1486", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1487() As String
            Get
                Return ResourceManager.GetString("EN1487", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1488() As String
            Get
                Return ResourceManager.GetString("EN1488", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1489() As String
            Get
                Return ResourceManager.GetString("EN1489", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1490() As String
            Get
                Return ResourceManager.GetString("EN1490", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1491() As String
            Get
                Return ResourceManager.GetString("EN1491", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property EN1492() As String
            Get
                Return ResourceManager.GetString("EN1492", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
