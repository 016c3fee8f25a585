' Declares shared data for Module1: one routine that fills the CRCData array with fixed constants,
' a class with four private fields, two value-type records for GPS position and time and for a
' graph's connection, schedule and notification settings, and a private delegate type for a
' callback. Nothing in this code calls anything else. The only run-time behavior is Set_CRC_Data,
' which must run before any code that relies on CRCData holding these constants. Option Explicit
' On makes every variable in this file need a declaration before use.
Option Explicit On
Imports System.IO.Ports
Imports System.Data.SqlClient
Partial Module Module1

    ''' <summary>
    ''' Fills CRCData from literals, one assignment per index from 0 through 255, so nothing is
    ''' computed at run time and every call writes the same 256 values. CRCData must already exist
    ''' with an upper bound of at least 255. Otherwise the first out-of-range assignment throws
    ''' IndexOutOfRangeException and the entries after it stay unset. Calling it again is harmless
    ''' because it only overwrites each entry with the same value.
    ''' </summary>
    Public Sub Set_CRC_Data()
        ' Index 0 gets 0, so a lookup at that index contributes nothing when its entry is XORed or
        ' added.
        CRCData(0) = 0
        CRCData(1) = 1996959894
        CRCData(2) = -301047508
        CRCData(3) = -1727442502
        CRCData(4) = 124634137
        CRCData(5) = 1886057615
        CRCData(6) = -379345611
        CRCData(7) = -1637575261
        CRCData(8) = 249268274
        CRCData(9) = 2044508324
        CRCData(10) = -522852066
        CRCData(11) = -1747789432
        CRCData(12) = 162941995
        CRCData(13) = 2125561021
        CRCData(14) = -407360249
        CRCData(15) = -1866523247
        CRCData(16) = 498536548
        CRCData(17) = 1789927666
        CRCData(18) = -205950648
        CRCData(19) = -2067906082
        CRCData(20) = 450548861
        CRCData(21) = 1843258603
        CRCData(22) = -187386543
        CRCData(23) = -2083289657
        CRCData(24) = 325883990
        CRCData(25) = 1684777152
        CRCData(26) = -43845254
        CRCData(27) = -1973040660
        CRCData(28) = 335633487
        CRCData(29) = 1661365465
        CRCData(30) = -99664541
        CRCData(31) = -1928851979
        CRCData(32) = 997073096
        CRCData(33) = 1281953886
        CRCData(34) = -715111964
        CRCData(35) = -1570279054
        CRCData(36) = 1006888145
        CRCData(37) = 1258607687
        CRCData(38) = -770865667
        CRCData(39) = -1526024853
        CRCData(40) = 901097722
        CRCData(41) = 1119000684
        CRCData(42) = -608450090
        CRCData(43) = -1396901568
        CRCData(44) = 853044451
        CRCData(45) = 1172266101
        CRCData(46) = -589951537
        CRCData(47) = -1412350631
        CRCData(48) = 651767980
        CRCData(49) = 1373503546
        CRCData(50) = -925412992
        CRCData(51) = -1076862698
        CRCData(52) = 565507253
        CRCData(53) = 1454621731
        CRCData(54) = -809855591
        CRCData(55) = -1195530993
        CRCData(56) = 671266974
        CRCData(57) = 1594198024
        CRCData(58) = -972236366
        CRCData(59) = -1324619484
        CRCData(60) = 795835527
        CRCData(61) = 1483230225
        CRCData(62) = -1050600021
        CRCData(63) = -1234817731
        CRCData(64) = 1994146192
        CRCData(65) = 31158534
        CRCData(66) = -1731059524
        CRCData(67) = -271249366
        CRCData(68) = 1907459465
        CRCData(69) = 112637215
        CRCData(70) = -1614814043
        CRCData(71) = -390540237
        CRCData(72) = 2013776290
        CRCData(73) = 251722036
        CRCData(74) = -1777751922
        CRCData(75) = -519137256
        CRCData(76) = 2137656763
        CRCData(77) = 141376813
        CRCData(78) = -1855689577
        CRCData(79) = -429695999
        CRCData(80) = 1802195444
        CRCData(81) = 476864866
        CRCData(82) = -2056965928
        CRCData(83) = -228458418
        CRCData(84) = 1812370925
        CRCData(85) = 453092731
        CRCData(86) = -2113342271
        CRCData(87) = -183516073
        CRCData(88) = 1706088902
        CRCData(89) = 314042704
        CRCData(90) = -1950435094
        CRCData(91) = -54949764
        CRCData(92) = 1658658271
        CRCData(93) = 366619977
        CRCData(94) = -1932296973
        CRCData(95) = -69972891
        CRCData(96) = 1303535960
        CRCData(97) = 984961486
        CRCData(98) = -1547960204
        CRCData(99) = -725929758
        CRCData(100) = 1256170817
        CRCData(101) = 1037604311
        CRCData(102) = -1529756563
        CRCData(103) = -740887301
        CRCData(104) = 1131014506
        CRCData(105) = 879679996
        CRCData(106) = -1385723834
        CRCData(107) = -631195440
        CRCData(108) = 1141124467
        CRCData(109) = 855842277
        CRCData(110) = -1442165665
        CRCData(111) = -586318647
        CRCData(112) = 1342533948
        CRCData(113) = 654459306
        CRCData(114) = -1106571248
        CRCData(115) = -921952122
        CRCData(116) = 1466479909
        CRCData(117) = 544179635
        CRCData(118) = -1184443383
        CRCData(119) = -832445281
        CRCData(120) = 1591671054
        CRCData(121) = 702138776
        CRCData(122) = -1328506846
        CRCData(123) = -942167884
        CRCData(124) = 1504918807
        CRCData(125) = 783551873
        CRCData(126) = -1212326853
        CRCData(127) = -1061524307
        ' Entries from here onward are written in the same one-per-line order, so an entry's index
        ' always matches its position in this list and can be checked by counting.
        CRCData(128) = -306674912
        CRCData(129) = -1698712650
        CRCData(130) = 62317068
        CRCData(131) = 1957810842
        CRCData(132) = -355121351
        CRCData(133) = -1647151185
        CRCData(134) = 81470997
        CRCData(135) = 1943803523
        CRCData(136) = -480048366
        CRCData(137) = -1805370492
        CRCData(138) = 225274430
        CRCData(139) = 2053790376
        CRCData(140) = -468791541
        CRCData(141) = -1828061283
        CRCData(142) = 167816743
        CRCData(143) = 2097651377
        CRCData(144) = -267414716
        CRCData(145) = -2029476910
        CRCData(146) = 503444072
        CRCData(147) = 1762050814
        CRCData(148) = -144550051
        CRCData(149) = -2140837941
        CRCData(150) = 426522225
        CRCData(151) = 1852507879
        CRCData(152) = -19653770
        CRCData(153) = -1982649376
        CRCData(154) = 282753626
        CRCData(155) = 1742555852
        CRCData(156) = -105259153
        CRCData(157) = -1900089351
        CRCData(158) = 397917763
        CRCData(159) = 1622183637
        CRCData(160) = -690576408
        CRCData(161) = -1580100738
        CRCData(162) = 953729732
        CRCData(163) = 1340076626
        CRCData(164) = -776247311
        CRCData(165) = -1497606297
        CRCData(166) = 1068828381
        CRCData(167) = 1219638859
        CRCData(168) = -670225446
        CRCData(169) = -1358292148
        CRCData(170) = 906185462
        CRCData(171) = 1090812512
        CRCData(172) = -547295293
        CRCData(173) = -1469587627
        CRCData(174) = 829329135
        CRCData(175) = 1181335161
        CRCData(176) = -882789492
        CRCData(177) = -1134132454
        CRCData(178) = 628085408
        CRCData(179) = 1382605366
        CRCData(180) = -871598187
        CRCData(181) = -1156888829
        CRCData(182) = 570562233
        CRCData(183) = 1426400815
        CRCData(184) = -977650754
        CRCData(185) = -1296233688
        CRCData(186) = 733239954
        CRCData(187) = 1555261956
        CRCData(188) = -1026031705
        CRCData(189) = -1244606671
        CRCData(190) = 752459403
        CRCData(191) = 1541320221
        CRCData(192) = -1687895376
        CRCData(193) = -328994266
        CRCData(194) = 1969922972
        CRCData(195) = 40735498
        CRCData(196) = -1677130071
        CRCData(197) = -351390145
        CRCData(198) = 1913087877
        CRCData(199) = 83908371
        CRCData(200) = -1782625662
        CRCData(201) = -491226604
        CRCData(202) = 2075208622
        CRCData(203) = 213261112
        CRCData(204) = -1831694693
        CRCData(205) = -438977011
        CRCData(206) = 2094854071
        CRCData(207) = 198958881
        CRCData(208) = -2032938284
        CRCData(209) = -237706686
        CRCData(210) = 1759359992
        CRCData(211) = 534414190
        CRCData(212) = -2118248755
        CRCData(213) = -155638181
        CRCData(214) = 1873836001
        CRCData(215) = 414664567
        CRCData(216) = -2012718362
        CRCData(217) = -15766928
        CRCData(218) = 1711684554
        CRCData(219) = 285281116
        CRCData(220) = -1889165569
        CRCData(221) = -127750551
        CRCData(222) = 1634467795
        CRCData(223) = 376229701
        CRCData(224) = -1609899400
        CRCData(225) = -686959890
        CRCData(226) = 1308918612
        CRCData(227) = 956543938
        CRCData(228) = -1486412191
        CRCData(229) = -799009033
        CRCData(230) = 1231636301
        CRCData(231) = 1047427035
        CRCData(232) = -1362007478
        CRCData(233) = -640263460
        CRCData(234) = 1088359270
        CRCData(235) = 936918000
        CRCData(236) = -1447252397
        CRCData(237) = -558129467
        CRCData(238) = 1202900863
        CRCData(239) = 817233897
        CRCData(240) = -1111625188
        CRCData(241) = -893730166
        CRCData(242) = 1404277552
        CRCData(243) = 615818150
        CRCData(244) = -1160759803
        CRCData(245) = -841546093
        CRCData(246) = 1423857449
        CRCData(247) = 601450431
        CRCData(248) = -1285129682
        CRCData(249) = -1000256840
        CRCData(250) = 1567103746
        CRCData(251) = 711928724
        CRCData(252) = -1274298825
        CRCData(253) = -1022587231
        CRCData(254) = 1510334235
        ' This is the last index written. An array sized for 256 elements (0 to 255) is exactly
        ' full after this line.
        CRCData(255) = 755167117
    End Sub
    ''' <summary>
    ''' Nested in the module, so other code refers to it as Module1.DataConverted, or just
    ''' DataConverted where Module1 is in scope.
    ''' </summary>
    Public Class DataConverted
        ''' <summary>
        ''' Dim at class level declares Private fields, so these four can be reached only by code
        ''' inside DataConverted. A new instance starts with False, 0, 0 and Nothing.
        ''' </summary>
        Dim DCBoolean As Boolean
        Dim DataToConvert As Single
        Dim bo As Single
        Dim UnitValue As String
    End Class
    ''' <summary>
    ''' A Structure is a value type, so assigning a GPSRecord to another variable or passing it
    ''' ByVal copies every field. Changes made through the copy do not reach the original.
    ''' </summary>
    Public Structure GPSRecord
        ' These are the fields for GPS Click to Display
        Public GPSLink As String
        Public GPSPrint As String ' Text version if user wants to print
        ''' <summary>
        ''' Position is held as separate degree, minute and second parts. Whole degrees and minutes
        ''' are Integer, and only the seconds (LatSec, LongSec) carry a fraction, as Single.
        ''' </summary>
        Public LatDeg As Integer
        Public LatMin As Integer
        Public LatSec As Single
        Public LongDeg As Integer
        Public LongMin As Integer
        Public LongSec As Single
        ''' <summary>
        ''' NS and EW are plain Integers, not enums, so the compiler limits their values only to the
        ''' Integer range.
        ''' </summary>
        Public NS As Integer
        Public EW As Integer
        ''' <summary>
        ''' Each UTC date and time part is stored as its own Integer, apart from the EpochTrigger
        ''' Date field. Building a Date from them is the caller's job, and an out-of-range part such
        ''' as a month of 13 fails at that point, not here.
        ''' </summary>
        Public UTCYear As Integer
        Public UTCMonth As Integer
        Public UTCDay As Integer
        Public UTCHour As Integer
        Public UTCMin As Integer
        Public UTCSec As Integer
        Public ValidLoc As Integer
        Public LocMon As Integer
        Public Fix As Integer
        ''' <summary>
        ''' Long is 64-bit in VB.NET, wider than the Integer fields around it.
        ''' </summary>
        Public Altitude As Long
        Public EpochTrigger As Date
        ''' <summary>
        ''' Held as text, unlike the numeric time parts, so it keeps whatever formatting was stored.
        ''' </summary>
        Public Fractional As String
        Public UTCOffset As Integer
    End Structure
    ''' <summary>
    ''' Another value type, so each copy of a GraphInfo carries its own copy of every setting. A
    ''' default instance has Nothing strings, False flags, zero numbers and Date.MinValue dates
    ''' until each field is assigned.
    ''' </summary>
    Public Structure GraphInfo
        Public GraphID As String
        Public GraphSerial As String
        Public ConnectString As String
        ''' <summary>
        ''' COMPort is kept as an Integer, so any code that opens a port by name has to turn it into
        ''' a port name string itself.
        ''' </summary>
        Public COMPort As Integer
        Public Baud As Integer
        Public ModemInit As String
        Public EventFolder As String
        ''' <summary>
        ''' The schedule settings (ActiveSchedule through NumDailyEventsDL) are independent fields.
        ''' Nothing in the structure ties CustomTimes to StartTime and EndTime or checks that
        ''' StartTime comes before EndTime.
        ''' </summary>
        Public ActiveSchedule As Boolean
        Public CallDateTime As Date
        Public CustomTimes As Boolean
        Public StartTime As Date
        Public EndTime As Date
        ''' <summary>
        ''' WeekDays and MonthDays are free-form strings, so their format is set only by the code
        ''' that writes and reads them.
        ''' </summary>
        Public WeekDays As String
        Public MonthDays As String
        Public NumHours As Integer
        Public NumMinutes As Integer
        Public NumDailyEvents As Integer
        Public NumDailyEventsDL As Integer
        Public AdminEmail As String
        Public UnlockCode As String
        ''' <summary>
        ''' These four retry and delay values are plain Integers with no stated unit or range, so
        ''' zero and negative values are accepted here.
        ''' </summary>
        Public CDelay As Integer
        Public TDelay As Integer
        Public DialRetry As Integer
        Public RetryInterval As Integer
        Public GADDQM As String
        Public SendHangUp As Boolean
        Public Notifications As String
        Public NotifPPV As String
        Public NotifAir As String
        Public HiddenPPV As String
        Public HiddenAir As String
        ''' <summary>
        ''' LastSuccess is a Date and the following counters are Integers. Their default of
        ''' Date.MinValue and 0 means "never set" until code assigns them.
        ''' </summary>
        Public LastSuccess As Date
        Public LeftDL As Integer
        Public LastDL As Integer
        Public LastStored As Integer
        Public LocationID As Integer
        Public CreatedBy As String
        Public CreatedDate As Date
        Public Radio As String
        Public NotifIdle As Boolean
    End Structure

    ''' <summary>
    ''' Private, so only code inside Module1 can use this type. Its parameters (an Integer code and
    ''' two IntPtr values, returning Integer) have the shape of a native hook callback. A delegate
    ''' instance handed to native code has to stay referenced from managed code for as long as it
    ''' may be called, or the garbage collector can reclaim it.
    ''' </summary>
    Private Delegate Function HookProc(ByVal nCode As Integer,
    ByVal wParam As IntPtr,
    ByVal lParam As IntPtr) As Integer
End Module
