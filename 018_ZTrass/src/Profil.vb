' Holds per-point profile arrays, loads and saves them to a ".cKa" file built from DirR and Names,
' and adds ground break points to the route. Read_cka and Write_Cka must handle the four arrays in
' the same order. The break-point routine samples the ground along each segment and inserts a
' point where the sampled trend turns. After any insertions it recomputes the cumulative chainage
' in PAB.
Option Compare Text
Imports ZWCAD
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.Runtime
Imports EvnoTec.ZaldeLix.ApplicationServices

Module Profil

    Public Otm_O(Razmer) As Double
    Public Ot_Zemli(Razmer) As Double
    Public Opora_O(Razmer) As Double
    Public Ykl_Cka(Razmer) As Double

    Public dkah As Double

    Public nt_co(99)
    Public Haim_co(99)
    Public Kol_co(99)
    Public Forma_co(99)
    Public Luk_co(99)
    Public Dl_co(99)
    Public Sir_co(99)
    Public Lev_dl_co(99)
    Public Lev_sir_co(99)
    Public Glyb_co(99)

    Private Diam
    Public prib As Double
    Public baza As Double
    Public Nto_c

    Public ReadOnly Property ThisDrawing() As ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
    '==============================================
    Public Sub Read_cka()

        nom = FreeFile()
        ' If the file is missing, the arrays keep their current values.
        If Dir(DirR & Names & ".cKa") = "" Then
            Exit Sub
        End If
        FileOpen(nom, DirR & Names & ".cKa", OpenMode.Input)
        ' Indexes run 1 to Razmer, so element 0 is never read.
        For i As Integer = 1 To Razmer : Input(nom, Otm_O(i)) : Next
        For j As Integer = 1 To Razmer : Input(nom, Ot_Zemli(j)) : Next
        For k As Integer = 1 To Razmer : Input(nom, Opora_O(k)) : Next
        For m As Integer = 1 To Razmer : Input(nom, Ykl_Cka(m)) : Next
        FileClose(nom)
    End Sub
    '==============================================
    Public Sub Write_Cka()

        nom = FreeFile()
        FileOpen(nom, DirR & Names & ".cKa", OpenMode.Output)

        ' This order must match the read order in Read_cka.
        Call запR(Otm_O, 999)
        Call запR(Ot_Zemli, 999)
        Call запR(Opora_O, 999)
        Call запR(Ykl_Cka, 999)

        FileClose(nom)
    End Sub
    '***********************************
    Public Sub Вставка_перелома_земли()

        Dim shag As Double, x1 As Double, y1 As Double, z1 As Double
        Dim x2 As Double, y2 As Double, z2 As Double, z_L1 As Double
        Dim shag1 As Double, x3 As Double, y3 As Double, z3 As Double, z_L2 As Double, z_L3 As Double, izm As Integer, YY As Double, dobax As Double
        Dim k1 As Integer

        For k As Integer = NaCris + 1 To Konris
            nac = k
            ' The segment's horizontal length runs from KoordXc(nac) to KoordX(nac). For example,
            ' dx 3 and dy 4 give shag 5, so k1 is 5 samples. Segments under 0.1 are skipped, and
            ' any other segment gets at least 2 samples.
            shag = ((KoordX(nac) - KoordXc(nac)) ^ 2 + (KoordY(nac) - KoordYc(nac)) ^ 2) ^ 0.5
            k1 = Int(shag)
            If shag < 0.1 Then Continue For
            If k1 < 2 Then k1 = 2
            For j As Integer = 0 To k1 - 1
                ' Sample j is interpolated linearly, with j = 0 at the segment start and j = k1 -
                ' 1 at its end. For a length of 5 with k1 = 5, samples are 1.25 apart.
                x2 = KoordXc(nac) + j * (KoordX(nac) - KoordXc(nac)) / (k1 - 1)
                y2 = KoordYc(nac) + j * (KoordY(nac) - KoordYc(nac)) / (k1 - 1)

                ' The value returned in y3 is treated as the elevation at the sample.
                Server.Klient_Land_Serv(5558, x2, y2, x3, y3)
                If j = 0 Then
                    z_L1 = y3
                ElseIf j = 1 Then
                    z_L2 = y3
                Else
                    z_L3 = y3
                    ' A point is inserted at a peak (z1 < z2 and z2 >= z3) or at a trough (z1 >=
                    ' z2 and z2 <= z3).
                    If z_L1 < z_L2 Then
                        If z_L2 < z_L3 Then
                        Else
                            baza = shag
                            ' prib is the distance from the segment start to sample j. A point is
                            ' inserted only when it is at least 2 away.
                            prib = ((j * (KoordX(nac) - KoordXc(nac)) / (k1 - 1)) ^ 2 + (j * (KoordY(nac) - KoordYc(nac)) / (k1 - 1)) ^ 2) ^ 0.5
                            If prib >= 2 Then
                                nac1 = k
                                Call Вставка_точки(0)
                                No(nac) = 2001
                                Konris = Konris + 1
                                Call ОпредПривязок()
                                ' Only one point is inserted per segment. The For bound is fixed
                                ' at loop entry, so raising Konris does not extend the current
                                ' outer loop.
                                Exit For
                            End If
                        End If
                    ElseIf z_L2 > z_L3 Then
                    Else
                        baza = shag
                        prib = ((j * (KoordX(nac) - KoordXc(nac)) / (k1 - 1)) ^ 2 + (j * (KoordY(nac) - KoordYc(nac)) / (k1 - 1)) ^ 2) ^ 0.5
                        If prib >= 2 Then
                            nac1 = k
                            Call Вставка_точки(0)
                            No(nac) = 2001
                            Konris = Konris + 1
                            Call ОпредПривязок()
                            Exit For
                        End If
                    End If
                    ' The three-sample window slides forward one step.
                    z_L1 = z_L2
                    z_L2 = z_L3
                End If
            Next
        Next k
        '************Пересчет пикетажа криых**************
        PAB(1) = 0.0#
        For kk As Integer = 2 To Nz
            dobax = 0.0#
            If dl(kk - 1) < 0.01 Then dobax = 5.0#
            ' Each step adds dl * AX, plus 5 when dl is under 0.01. For example, dl = 10 with AX =
            ' 1 adds 10, and dl = 0 adds 5.
            PAB(kk) = PAB(kk - 1) + dl(kk - 1) * AX + dobax
        Next kk
    End Sub

End Module
