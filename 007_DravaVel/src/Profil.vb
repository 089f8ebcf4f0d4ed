' Loads and saves four per-point profile arrays in a ".cKa" file built from DirR and Names, and
' inserts ground break points. For each segment from KoordXc/KoordYc to KoordX/KoordY it samples
' points about one unit apart and gets a height for each from Klient_Land_Serv(5558, ...). Where
' the height turns or levels off at least 2 units from the segment start, it inserts a point
' marked 2001 and rebuilds links. PAB is then recomputed as cumulative positions.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Module Profil
    Public dkah As Double
    Public Otm_O(Razmer) As Double, Ot_Zemli(Razmer) As Double, Opora_O(Razmer) As Double, Ykl_Cka(Razmer) As Double
    Public nt_co(99), Haim_co(99), Kol_co(99), Forma_co(99), Luk_co(99), Dl_co(99), Sir_co(99), Lev_dl_co(99), Lev_sir_co(99), Glyb_co(99) As Object
    Private Diam As Object
    Public prib As Double, baza As Double
    Public Nto_c As Object
    Public rr As Object
    '==================================================
    Public Sub Read_cka()
        Dim m As Integer
        nom = FreeFile()
        ' A missing file returns quietly and leaves the arrays holding their previous values.
        If Dir(DirR & Names & ".cKa") = "" Then Exit Sub
        FileOpen(nom, DirR & Names & ".cKa", OpenMode.Input)
        ' Values are read as four blocks of Razmer items at indexes 1 to Razmer, in the same order
        ' Write_Cka writes them.
        For m = 1 To Razmer
            Input(nom, Otm_O(m))
        Next m
        For m = 1 To Razmer
            Input(nom, Ot_Zemli(m))
        Next m
        For m = 1 To Razmer
            Input(nom, Opora_O(m))
        Next m
        For m = 1 To Razmer
            Input(nom, Ykl_Cka(m))
        Next m
        FileClose(nom)
    End Sub
    '==================================================
    Public Sub Write_Cka()
        nom = FreeFile()
        ' Output mode replaces the file, and the four запR calls must stay in the order Read_cka
        ' reads.
        FileOpen(nom, DirR & Names & ".cKa", OpenMode.Output)
        запR(Otm_O, 999)
        запR(Ot_Zemli, 999)
        запR(Opora_O, 999)
        запR(Ykl_Cka, 999)
        FileClose(nom)
    End Sub
    '==================== Вставка_перелома_земли =====
    Public Sub Вставка_перелома_земли()
        Dim i, n, m As Integer
        Dim l, dobax, x1c, y1c, Xc, Yc, y0, y1, y2 As Double
        i = NaCris
        Do While i < Konris
            i = i + 1
            nac = i
            l = ((KoordX(nac) - KoordXc(nac)) ^ 2 + (KoordY(nac) - KoordYc(nac)) ^ 2) ^ 0.5
            ' The sample count is the whole-unit length, raised to at least 2 so n - 1 is never
            ' zero; l = 5.4 gives n = 5 and a step of 1.35.
            n = Int(l)
            If l >= 0.1 Then
                If n < 2 Then n = 2
                For m = 0 To n - 1
                    x1c = KoordXc(nac) + m * (KoordX(nac) - KoordXc(nac)) / (n - 1)
                    y1c = KoordYc(nac) + m * (KoordY(nac) - KoordYc(nac)) / (n - 1)
                    Klient_Land_Serv(5558, x1c, y1c, Xc, Yc)
                    If m = 0 Then
                        y0 = Yc
                    ElseIf m = 1 Then
                        y1 = Yc
                    Else
                        y2 = Yc
                        ' A break is taken when y0 < y1 and y2 <= y1, or when y0 >= y1 and y2 >=
                        ' y1.
                        If y0 < y1 Then
                            If y1 < y2 Then
                            Else
                                baza = l
                                ' prib is the distance from the segment start to sample m.
                                prib = ((m * (KoordX(nac) - KoordXc(nac)) / (n - 1)) ^ 2 + (m * (KoordY(nac) - KoordYc(nac)) / (n - 1)) ^ 2) ^ 0.5
                                If prib >= 2 Then
                                    nac1 = i
                                    Вставка_точки(0)
                                    No(nac) = 2001
                                    Konris = Konris + 1
                                    ОпредПривязок()
                                    ' Sampling of this segment stops after an insertion, and
                                    ' Konris has grown, so the loop also reaches the new point.
                                    Exit For
                                End If
                            End If
                        ElseIf y1 > y2 Then
                        Else
                            baza = l
                            prib = ((m * (KoordX(nac) - KoordXc(nac)) / (n - 1)) ^ 2 + (m * (KoordY(nac) - KoordYc(nac)) / (n - 1)) ^ 2) ^ 0.5
                            If prib >= 2 Then
                                nac1 = i
                                Вставка_точки(0)
                                No(nac) = 2001
                                Konris = Konris + 1
                                ОпредПривязок()
                                Exit For
                            End If
                        End If
                        ' Shifts the three-height window by one sample.
                        y0 = y1
                        y1 = y2
                    End If
                Next m
            End If
        Loop
        PAB(1) = 0
        For i = 2 To Nz
            dobax = 0
            ' A near-zero step gets an extra 5 so coincident points keep distinct PAB values; with
            ' dl = 2 and AX = 10, PAB rises by 20.
            If dl(i - 1) < 0.01 Then dobax = 5
            PAB(i) = PAB(i - 1) + dl(i - 1) * AX + dobax
        Next i
    End Sub
End Module
