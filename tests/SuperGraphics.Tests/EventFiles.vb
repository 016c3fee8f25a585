Imports System.IO
Imports System.Math
Imports System.Text

''' <summary>
''' Writes event files in the decoded layout that Get7100Data (Module1.2.vb) and
''' Set_7100_Wave_Data / Set_7100_Bar_Data (Module1.3.vb) read. Header fields are big-endian at
''' fixed offsets from the mark AA BB BB AA, which decoded files hold at byte 38 (A5 5A follows 16
''' bytes later); the data starts 696 bytes after the mark.
''' Every event: ESR 1024, ESST 1024 and rate byte 1 (SAMP 2), so a count is worth
''' count / half-scale * 5.12 * DUConv in/s; NS8 16 bits (half-scale 32768), NS7 12 bits (2048).
''' Counts are k = half-scale / 512 times fixed numbers (NS8 k = 64, NS7 k = 4), so NS7 and NS8
''' load the same values. Values below are for DUConv 1 (Set_Globals_FromReg with Units True).
''' </summary>
Module EventFiles

    Private Const S As Integer = 38

    Private Sub Put(ByVal b() As Byte, ByVal at As Integer, ByVal v As Long, Optional ByVal n As Integer = 2)
        For i As Integer = n - 1 To 0 Step -1
            b(S + at + i) = CByte(v And 255)
            v >>= 8
        Next
    End Sub

    ''' <summary>
    ''' Header of both kinds: graph name, firmware "2.2" (NS8: no GPS), calibration 2023-12-01 (ELC),
    ''' battery EBL 12.5, event time 2024-03-15 10:20:30 (EDate), EventNumber, NSMode; peaks in
    ''' counts: air k (EAmb 0.01 psi), L 100k, T 50k, V 25k.
    ''' </summary>
    Private Function Header(ByVal ns8 As Boolean, ByVal mode As Integer, ByVal size As Integer, ByVal eventNumber As Integer, ByVal graph As String) As Byte()
        Dim b(size - 1) As Byte, k As Integer = If(ns8, 64, 4)
        Put(b, 0, &HAABBBBAA, 4) : Put(b, 16, &HA55A)
        Encoding.ASCII.GetBytes(graph, 0, graph.Length, b, S + 40)
        Encoding.ASCII.GetBytes("2.2", 0, 3, b, S + 80)
        Put(b, 116, 1024) : Put(b, 118, 1024) : Put(b, 120, 255) : Put(b, 122, If(ns8, 16, 12), 1) : Put(b, 131, 1, 1)
        Put(b, 420, &H170C01, 3) : Put(b, 433, 1250, 3) : Put(b, 440, &H18030F, 3) : Put(b, 445, &HA141E, 3)
        Put(b, 484, k) : Put(b, 496, 100 * k) : Put(b, 520, 50 * k) : Put(b, 508, 25 * k)
        Put(b, 688, eventNumber) : Put(b, 690, mode, 1)
        Return b
    End Function

    ''' <summary>
    ''' NS8 wave event (.NS8, NSMode "0A"); see WriteNS7Wave for what loads. rHz sets the
    ''' frequency of the R sine alone (the header keeps ELHz 16.0).
    ''' </summary>
    Public Sub WriteNS8Wave(ByVal path As String, Optional ByVal eventNumber As Integer = 1, Optional ByVal graph As String = "SG8TEST", Optional ByVal rHz As Integer = 16)
        WriteWave(path, True, eventNumber, graph, rHz)
    End Sub

    ''' <summary>
    ''' NS7 wave event (.NSZ, NSMode "0A"). After Get7100Data(False) with DUConv 1 (Units True):
    ''' EGraph = graph, EventNumber, EDate 2024-03-15 10:20:30, ESR 1024, NSMode "0A",
    ''' ELPPV 1.0, ETPPV 0.5, EVPPV 0.25, EPPV 1.0 (DisplayT "in", DisplayG "/s"; DUConv 25.4
    ''' gives 25.4, 12.7, 6.35), PKVS 1.02, ELHz 16.0, ETHz 32.0, EVHz 8.0, EAHz 4.0,
    ''' EAmb 0.01, EdB 94.0, EAPPV 0.000145, EST "0.05", EAT "N", EBL 12.5, EDD 1.25,
    ''' NumPBSamp 256, NumSAMP 1024. Samples (index i = 1 to 1280) are the sines
    ''' WaveL = 100k·sin(2π·16·(i-1)/1024), WaveT 50k at 32 Hz, WaveV 25k at 8 Hz, WaveA k at
    ''' 4 Hz, so WaveL(17) = 100k and WaveL(49) = -100k (NS8 6400, NS7 400).
    ''' </summary>
    Public Sub WriteNS7Wave(ByVal path As String, Optional ByVal eventNumber As Integer = 1, Optional ByVal graph As String = "SG7TEST")
        WriteWave(path, False, eventNumber, graph)
    End Sub

    Private Sub WriteWave(ByVal path As String, ByVal ns8 As Boolean, ByVal eventNumber As Integer, ByVal graph As String, Optional ByVal rHz As Integer = 16)
        Dim k As Integer = If(ns8, 64, 4), vs As Long = 0
        Dim b() As Byte = Header(ns8, &HA, S + 696 + 1280 * 8, eventNumber, graph)
        Put(b, 160, 5 * k, 4) : Put(b, 169, 1, 3) : Put(b, 174, 256)
        Put(b, 486, 40) : Put(b, 498, 160) : Put(b, 522, 320) : Put(b, 510, 80)
        For i As Integer = 0 To 1279
            ' Records hold A, L, V, T as half-scale minus the sample.
            Dim w() As Long = {Sine(k, 4, i), Sine(100 * k, rHz, i), Sine(25 * k, 8, i), Sine(50 * k, 32, i)}
            For c As Integer = 0 To 3
                Put(b, 696 + i * 8 + c * 2, 512 * k - w(c))
            Next
            vs = Max(vs, w(1) * w(1) + w(2) * w(2) + w(3) * w(3))
        Next
        Put(b, 544, vs, 4)
        File.WriteAllBytes(path, b)
    End Sub

    Private Function Sine(ByVal amp As Integer, ByVal hz As Integer, ByVal i As Integer) As Long
        Return CLng(amp * Sin(2 * PI * hz * i / 1024))
    End Function

    ''' <summary>
    ''' NS8 bar event (.NS8, NSMode "0B"): 4 intervals of 60 s in one block of 12-byte records.
    ''' After Get7100Data(False) with DUConv 1: EDate 2024-03-15 10:20:30, ENDate 10:24:30,
    ''' ELPPV 1.0, ETPPV 0.5, EVPPV 0.25, PKVS 1.15, EAmb 0.01, EdB 94.0, frequencies
    ''' ESR / (2w - 1): ELHz 16.25, ETHz 33.03, EVHz 8.06, EAHz 4.02; peak times 10:23:30
    ''' (ELPKTime etc.), EBarIC 4, EBarBI 60, EBarSI 4, EBarDataLength 12, EBarDL 988.
    ''' Interval j = 0 to 3 holds WaveL(j) = 1600(j+1), WaveT 800(j+1), WaveV 400(j+1),
    ''' WaveA 16(j+1), WaveVS = √(L² + T² + V²) (j = 3: 7332.12).
    ''' </summary>
    Public Sub WriteNS8Bar(ByVal path As String, Optional ByVal eventNumber As Integer = 1, Optional ByVal graph As String = "SG8TEST")
        ' Records, the block summary (a copy of header bytes 484-683, interval count at +140), the
        ' block's EE CC CC EE mark and a closing CR; EBarDL (the length word doubled) covers it.
        Dim size As Integer = S + 696 + 4 * 12 + 205
        Dim b() As Byte = Header(True, &HB, size, eventNumber, graph)
        Put(b, 24, (size + 1) \ 2, 4) : Put(b, 178, 60) : Put(b, 180, 240) : Put(b, 418, 12, 1)
        Put(b, 452, &H18030F, 3) : Put(b, 457, &HA181E, 3)
        Put(b, 486, 128) : Put(b, 498, 32) : Put(b, 522, 16) : Put(b, 510, 64)
        Put(b, 544, 13125L * 64 * 64, 4) : Put(b, 624, 4, 4)
        For Each t As Integer In {553, 565, 577, 589}
            Put(b, t, &HA171E, 3)
        Next
        Put(b, 692, &HEECCCCEE, 4)
        For j As Integer = 1 To 4
            Dim r As Integer = 696 + (j - 1) * 12
            Put(b, r, 16 * j) : Put(b, r + 2, 1600 * j) : Put(b, r + 4, 400 * j) : Put(b, r + 6, 800 * j)
            Put(b, r + 8, 13125L * 256 * j * j, 4)
        Next
        Array.Copy(b, S + 484, b, S + 744, 200)
        Put(b, 944, &HEECCCCEE, 4) : Put(b, 948, 13, 1)
        File.WriteAllBytes(path, b)
    End Sub

End Module
