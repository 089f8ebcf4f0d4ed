' Reads and writes the route data file ".fl1" as one flat sequence of values, and draws station
' marks from a ".pik" file. All data lives in the shared Massivy arrays and scalars. readFl1 reads
' the values in exactly the order запись writes them: three arrays, eight scalars, the per-point
' arrays, the 10 by 16 DLOK table, hgm and hbm, then the CKA arrays. Any change to one sequence
' must be mirrored in the other, or every later value is misread. Piket relies on KoordX, KoordY,
' KoordXc, KoordYc and Nz already being loaded.
Imports System.Math

Imports EvnoTec.ZaldeLix
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.Runtime
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.GraphicsInterface
Imports EvnoTec.ZaldeLix.Colors

Imports EvnoTec.ZaldeLix.Geometry

Imports System.Windows.Forms
Namespace Z_Vyxod
Partial Module Common5

    ''' <summary>
    ''' Reads from the file number held in nom but never opens it, so the caller must open the .fl1
    ''' file on nom first.
    ''' </summary>
    Public Sub readFl1()

        'Чтение fl1
        On Error GoTo Err_Open_F1

        For i = 1 To Massivy.Razmer
            Input(nom, Xb(i))
        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Xhh(i))

        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, zagl(i))

        Next i

        Input(nom, Nz)
        ' nac1 is the first index after the route points; for example Nz = 12 gives nac1 = 13.
        Massivy.nac1 = Massivy.Nz + 1

        Input(nom, AX)
        Input(nom, Kpr)
        Input(nom, Koltp)
        Input(nom, A)
        Input(nom, B_minProf)
        Input(nom, aa)
        Input(nom, BB)



        ' Comparing a number with Nothing tests for zero, so a stored AX of 0 is replaced by 1.
        If Massivy.AX = Nothing Then
            Massivy.AX = 1
        End If

        For i = 1 To Massivy.Razmer
            Input(nom, HHT(i))

        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.HAT(i))

        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.h(i))

        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.ont(i))

        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.OKT(i))

        Next i


        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.dl(i))
        Next i


        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.nt(i))
        Next i


        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.Ykl(i))

        Next i


        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.DLYS(i))
        Next i


        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.Dog(i))

        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.DDA(i))

        Next i


        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.ADL(i))

        Next i


        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.PAB(i))
            ' p1 is measured from 95% of the first PAB value; with PAB(1) = 100 and PAB(3) = 250,
            ' p1(3) = 155 and p1(1) = 5. PAB(1) is read on the first pass, before any later
            ' element uses it.
            Massivy.p1(i) = Massivy.PAB(i) - Massivy.PAB(1) * 0.95
        Next i


        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.Nse(i))

        Next i


        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.Ho(i))
        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.No(i))
        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.IDOR(i))

        Next i


        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.ICTEC(i))

        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.NOMKOL(i))

        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.NOMPG(i))

        Next i
        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.G(i))

        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.IG(i))

        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.IZAK(i))

        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.ILOT(i))

        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.NOMCB(i))

        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.hgmin(i))

        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.NCEC(i))

        Next i


        Dim it As Integer, it1 As Integer
        Dim xx1 As Double
        ' DLOK is stored row by row, 16 values for each of 10 rows, 160 values in all, matching
        ' the nested loop in запись.
        For it = 1 To 10
            For it1 = 1 To 16
                Input(nom, xx1)
                Massivy.DLOK(it, it1) = xx1
            Next it1
        Next it


        Input(nom, Massivy.hgm)
        Input(nom, Massivy.hbm)

        ' A zero hgm gets a default chosen by the first letter of Names: 0.8 for "G", 0.6 for "T",
        ' otherwise 1.8.
        If Massivy.hgm = Nothing Then
            Massivy.hgm = 1.8
            If Mid(Names, 1, 1) = "G" Then
                Massivy.hgm = 0.8
            End If
            If Mid(Names, 1, 1) = "T" Then
                Massivy.hgm = 0.6
            End If
        End If
        ' A zero hbm defaults the same way: 0.8 for "G", 1.2 for "T", otherwise 2.
        If Massivy.hbm = Nothing Then
            Massivy.hbm = 2
            If Mid(Names, 1, 1) = "G" Then
                Massivy.hbm = 0.8
            End If
            If Mid(Names, 1, 1) = "T" Then
                Massivy.hbm = 1.2
            End If
        End If
        '*************************************************************************************
        ' Чтение CKA
        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.oci(i))
        Next i


        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.KoordXc(i))

        Next i


        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.KoordYc(i))

        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.KoordX(i))

        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.KoordY(i))

        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.Cka_Tryb(i))
        Next i


        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.Cka_H(i))
        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.Cka_Hat(i))
        Next i

        For i = 1 To Massivy.Razmer
            Input(nom, Massivy.Pere_Ot(i))
        Next i

        FileClose(nom)
Err_Open_F1:
        FileClose(nom)
    End Sub
    Public Sub Piket()
        On Error GoTo ERR_Open_Piket

        ' This Razmer is a local leader length, not the array size that readFl1 loops over.
        Dim i As Integer, Razmer As Double

        '----------------------------------------------------------------


        nom = FreeFile

        ' Without a .pik file the sub returns before changing the active layer.
        If (Dir(Dirr & Names & ".pik")) = "" Then
            Exit Sub
        End If

        ThisDrawing.ActiveLayer = layerObj

        Dim tw1_0 As Object = 0
        Dim tw1_1 As Object = 0
        Dim TEXT_m1 As Object = ""

        FileOpen(nom, Dirr & Names & ".pik", Microsoft.VisualBasic.OpenMode.Input)

        ' Each record holds three values: the station X, the station Y and its label text.
        While Not EOF(nom)
            Input(nom, tw1_0)
            Input(nom, tw1_1)

            Input(nom, TEXT_m1)
            tw1(0) = tw1_0
            tw1(1) = tw1_1

            Dim dd, dmin
            Dim iii1 As Object = 0
            dmin = 999999
            ' iii1 is the route point nearest to the station. With Nz below 1 it stays 0 and index
            ' 0 is used.
            For i = 1 To Nz
                dd = Sqrt((KoordX(i) - tw1(0)) ^ 2 + (KoordY(i) - tw1(1)) ^ 2)
                If dd < dmin Then
                    dmin = dd
                    iii1 = i
                End If
            Next i


            ' T1 always receives whichever of the two route points has the smaller X, so the angle
            ' read from the line points rightward or straight up or down, and the marks never come
            ' out upside down.
            If KoordXc(iii1) <= KoordX(iii1) Then
                T2(0) = KoordX(iii1)
                T2(1) = KoordY(iii1)
                T1(0) = KoordXc(iii1)
                T1(1) = KoordYc(iii1)
            Else
GoTo 564
            End If
GoTo 565
564:                    T1(0) = KoordX(iii1)
            T1(1) = KoordY(iii1)
            T2(0) = KoordXc(iii1)
            T2(1) = KoordYc(iii1)
565:                    lineLi = ThisDrawing.ModelSpace.AddLine(T1, T2)
            Ygol = lineLi.Angle : lineLi.Delete()

            ' Блок - пикет не вставляется, если для крупномасштабных измерений отсутствует(равен нулю) привязочный уголок разбивки трассы (X3B)

            If Len(TEXT_m1) < 3 OrElse Not Mid(TEXT_m1, Len(TEXT_m1) - 2, 1) = "," OrElse Mid(TEXT_m1, Len(TEXT_m1) - 2, 3) = ",00" Then

898:
                ' The "1piket" block is scaled by Koef_mas times 0.125 and rotated to the route
                ' angle.
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "1piket", Koef_mas * 0.125, Koef_mas * 0.125, 0.5, Ygol, 1, 1, 1, 1, Reflection.Missing.Value)
                T1(0) = tw1(0)
                T1(1) = tw1(1)

                ' The leader is 5 units long, or 7 when the previous mark lies within 10 units,
                ' which staggers the labels of close stations. A tw4(0) of -999 is treated as
                ' having no previous mark.
                Razmer = 5
                If Not tw4(0) = -999 Then
                    If Sqrt((T1(0) - tw4(0)) ^ 2 + (T1(1) - tw4(1)) ^ 2) < 10 Then Razmer = 7
                End If
543:
                ' tw4 is updated only when a mark is drawn, so skipped labels do not count as
                ' neighbours.
                tw4(0) = T1(0)
                tw4(1) = T1(1)


                ' The offset follows the normal (-Sin, Cos) of the segment angle: with Ygol = 0 the
                ' leader end is (x, y + 5).
                tw1(0) = tw1_0 - (Razmer * Sin(Ygol))
                tw1(1) = tw1_1 + (Razmer * Cos(Ygol))

                ' The first line runs from the station to the leader end. The second runs 5 units
                ' left from that end as a horizontal shelf for the label.
                T2(0) = tw1(0)
                T2(1) = tw1(1)
                ThisDrawing.ModelSpace.AddLine(T1, T2)

                T1(0) = T2(0) - 5
                T1(1) = T2(1)

                ThisDrawing.ModelSpace.AddLine(T1, T2)

            End If

897:
            ' When a mark was drawn, tw1 is the leader end, so the text starts at the left end of
            ' the shelf. Otherwise tw1 is still the station point, and the text sits 5 units to
            ' its left.
            tw1(0) = tw1(0) - 5

            qText = ThisDrawing.ModelSpace.AddText(TEXT_m1, tw1, Koef_mas * 0.75)


        End While
        FileClose(nom)

        Sloi_Active(Names)

        Exit Sub

' On a read error the file is closed and the layer is set through Sloi_Active, as on the normal
' path.
ERR_Open_Piket:
        FileClose(nom)
        Sloi_Active(Names)
    End Sub
    ''' <summary>
    ''' Sends the "_open " command string to the drawing's command line.
    ''' </summary>
    Public Sub OpenProgec()

        Stroka = "_open "
        ThisDrawing.SendCommand(Stroka)

    End Sub
    Public Sub запись()


        ' Closes whatever file nom still refers to before the variable is reused for writing.
        FileClose(nom)


        'Запись fl1
        nom = FreeFile


        ' Output mode replaces any existing .fl1 file.
        FileOpen(nom, Dirr & Names & ".fl1", Microsoft.VisualBasic.OpenMode.Output)

        запR(Massivy.Xb, 999)
        запR(Massivy.Xhh, 999)
        запR(Massivy.zagl, 999)


        If Massivy.Nz = Nothing Then Massivy.Nz = 0
        PrintLine(Massivy.nom, Massivy.Nz)


        If Massivy.AX = Nothing Then Massivy.AX = 0
        PrintLine(Massivy.nom, Massivy.AX)


        If Massivy.Kpr = Nothing Then Massivy.Kpr = 0
        PrintLine(Massivy.nom, Massivy.Kpr)

        If Massivy.Koltp = Nothing Then Massivy.Koltp = 0
        PrintLine(Massivy.nom, Massivy.Koltp)

        If Massivy.A = Nothing Then Massivy.A = 0
        PrintLine(Massivy.nom, Massivy.A)

        Dim i As Integer
        ' Ym1 tracks the highest h value, and Ym2 the lowest of h and of any OHT whose magnitude
        ' is at least 0.1, so near-zero OHT values are ignored. With Nz of 0 the loop is skipped
        ' and the extreme starting values flow into BB and B_minProf.
        Dim Ym1 As Double = -1000000000000.0
        Dim Ym2 As Double = -Ym1
        For i = 1 To Nz
            If Ym1 < h(i) Then Ym1 = h(i)
            If Ym2 > h(i) Then Ym2 = h(i)
            If Not Abs(OHT(i)) < 0.1 Then
                If Ym2 > OHT(i) Then Ym2 = OHT(i)
            End If
        Next
        ' These values overwrite whatever readFl1 loaded. For example, h ranging from 100 to 120
        ' with a lowest OHT of 98 gives Ym2 = 83, B_minProf = 84 and BB = 37. PAB(Nz) = 500 gives
        ' aa = 523.
        Ym2 = Ym2 - 15
        Massivy.B_minProf = Ym2 + 1
        Massivy.BB = Ym1 - Ym2
        Massivy.aa = Massivy.PAB(Massivy.Nz) + 23


        If Massivy.B_minProf = Nothing Then Massivy.B_minProf = 0
        PrintLine(Massivy.nom, Massivy.B_minProf)

        If Massivy.aa = Nothing Then Massivy.aa = 0
        PrintLine(Massivy.nom, Massivy.aa)

        If Massivy.BB = Nothing Then Massivy.BB = 0
        PrintLine(Massivy.nom, Massivy.BB)

        запR(Massivy.HHT, 999)
        запR(Massivy.HAT, 999)
        запR(Massivy.h, 999)
        запR(Massivy.ont, 999)
        запR(Massivy.OKT, 999)

        запR(Massivy.dl, 999)
        запi(Massivy.nt, 999)

        запR(Massivy.Ykl, 999)
        запR(Massivy.DLYS, 999)
        запR(Massivy.Dog, 999)

        запR(Massivy.DDA, 999)
        запR(Massivy.ADL, 999)

        запR(Massivy.PAB, 999)

        запi(Massivy.Nse, 999)
        запR(Massivy.Ho, 999)

        ' Only the route points 1 to Nz are checked; a No below 1 becomes 2001.
        For i = 1 To Nz
            If Massivy.No(i) < 1 Then Massivy.No(i) = 2001
        Next
        ' Only the first element of IG, ICTEC, IDOR and NCEC gets the default 1 when it is zero.
        If Massivy.IG(1) = Nothing Then Massivy.IG(1) = 1
        If Massivy.ICTEC(1) = Nothing Then Massivy.ICTEC(1) = 1
        If Massivy.IDOR(1) = Nothing Then Massivy.IDOR(1) = 1
        If Massivy.NCEC(1) = Nothing Then Massivy.NCEC(1) = 1


        запi(Massivy.No, 999)
        запi(Massivy.IDOR, 999)
        запi(Massivy.ICTEC, 999)
        запs(Massivy.NOMKOL, 999)
        запi(Massivy.NOMPG, 999)
        запR(Massivy.G, 999)
        запi(Massivy.IG, 999)
        запi(Massivy.IZAK, 999)
        запi(Massivy.ILOT, 999)
        запi(Massivy.NOMCB, 999)
        запR(Massivy.hgmin, 999)
        запi(Massivy.NCEC, 999)

        Dim i1 As Integer
        ' Str$ writes each DLOK value on its own line in the same row order that readFl1 reads.
        For i = 1 To 10
            For i1 = 1 To 16
                If Massivy.DLOK(i, i1) = Nothing Then Massivy.DLOK(i, i1) = 0
                PrintLine(Massivy.nom, Str$(Massivy.DLOK(i, i1)))
            Next i1
        Next i

        ' hgm and hbm are written as they are; readFl1 supplies the defaults for zero values.
        PrintLine(Massivy.nom, Massivy.hgm)
        PrintLine(Massivy.nom, Massivy.hbm)

        'запись CKA
        '************************************************************
        запR(Massivy.oci, 999)

        запR(Massivy.KoordXc, 999)

        запR(Massivy.KoordYc, 999)

        запR(Massivy.KoordX, 999)

        запR(Massivy.KoordY, 999)

        запR(Massivy.Cka_Tryb, 999)

        запR(Massivy.Cka_H, 999)

        запR(Massivy.Cka_Hat, 999)

        запR(Massivy.Pere_Ot, 999)

        FileClose(nom)

        Call write_cka()

    End Sub

End Module
End Namespace
