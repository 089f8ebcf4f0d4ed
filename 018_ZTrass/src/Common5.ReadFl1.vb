' Reads the data file behind a drawing and plots its pickets. readFl1 reads one fixed sequence of
' values from the open file number nom into module-level arrays and scalars, and fills in defaults
' for some of them. Piket reuses nom for a ".pik" file of (x, y, label) records. For each record
' it finds the nearest point among KoordX/KoordY(1..Nz), then draws a rotated marker block, a
' leader and a text. readFl1 must have filled Nz and the coordinate arrays before Piket runs.
Option Compare Text
Imports System.Math
Imports EvnoTec.ZaldeLix
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.Internal
Imports EvnoTec.ZaldeLix.LayerManager
Imports EvnoTec.ZaldeLix.PlottingServices
Imports EvnoTec.ZaldeLix.Runtime

Partial Module Common5
 
    ''' <summary>
    ''' The read order here is the file format: entries 1..Razmer for each array, in turn, with
    ''' scalars in between. On any error control goes to label 60 and the sub returns silently, so
    ''' arrays read before the failure keep their new values.
    ''' </summary>
    Sub readFl1()
        On Error GoTo 60
        Dim i, j, k, L, m1, n, o1, q, r, s, t, u, v, w, x, y, z, dz1, dz2, dz3, dz4 As Integer
        Dim Kt, g1, ik, il, ic, nce, dl6 As Integer
        Dim dz5, dz6, dz7, dz8, dz9, dz10, dz11, dz12, dz13 As Integer
        For i = 1 To Razmer
            Input(nom, Xb(i))
        Next

        For j = 1 To Razmer
            Input(nom, Xhh(j))
        Next
        For k = 1 To Razmer
            Input(nom, zagl(k))
        Next

        Input(nom, Nz)
        ' nac1 is the index just after the last of the Nz points, for example Nz = 12 gives nac1 =
        ' 13.
        nac1 = Nz + 1
        Input(nom, AX)
        Input(nom, Kpr)
        Input(nom, Koltp)
        Input(nom, A)
        Input(nom, B_minProf)
        Input(nom, aa)
        Input(nom, BB)
        ' A zero read for AX is replaced by 1.
        If AX = 0 Then
            AX = 1
        End If
        For L = 1 To Razmer
            Input(nom, HHT(L))
        Next
        For m1 = 1 To Razmer
            Input(nom, HAT(m1))
        Next
        For n = 1 To Razmer
            Input(nom, h(n))
        Next
        For o1 = 1 To Razmer
            Input(nom, ont(o1))
        Next
        For q = 1 To Razmer
            Input(nom, OKT(q))
        Next


        For r = 1 To Razmer
            Input(nom, dl(r))
        Next
        For s = 1 To Razmer
            Input(nom, nt(s))
        Next
        For t = 1 To Razmer
            Input(nom, Ykl(t))
        Next
        For u = 1 To Razmer
            Input(nom, DLYS(u))
        Next
        For v = 1 To Razmer
            Input(nom, Dog(v))
        Next
        For w = 1 To Razmer
            Input(nom, DDA(w))
        Next
        For x = 1 To Razmer
            Input(nom, ADL(x))
        Next
        For y = 1 To Razmer
            Input(nom, PAB(y))
            ' p1 stores each PAB less 95% of PAB(1). PAB(1) is read on the first pass, so p1(1) is
            ' 5% of it. For example, PAB(1) = 100 and PAB(3) = 120 give p1(3) = 25.
            p1(y) = PAB(y) - PAB(1) * 0.95
        Next
        For z = 1 To Razmer
            Input(nom, Nse(z))
        Next
        For dz1 = 1 To Razmer
            Input(nom, Ho(dz1))
        Next
        For dz2 = 1 To Razmer
            Input(nom, No(dz2))
        Next
        For dz3 = 1 To Razmer
            Input(nom, IDOR(dz3))
        Next
        For dz4 = 1 To Razmer
            Input(nom, ICTEC(dz4))
        Next
        For j = 1 To Razmer
            Input(nom, NOMKOL(j))
        Next
        For Kt = 1 To Razmer
            Input(nom, NOMPG(Kt))
        Next
        For g1 = 1 To Razmer
            Input(nom, G(g1))
        Next
        For i = 1 To Razmer
            Input(nom, IG(i))
        Next
        For ik = 1 To Razmer
            Input(nom, IZAK(ik))
        Next
        For il = 1 To Razmer
            Input(nom, ILOT(il))
        Next
        For ic = 1 To Razmer
            Input(nom, NOMCB(ic))
        Next
        For k = 1 To Razmer
            Input(nom, hgmin(k))
        Next
        For nce = 1 To Razmer
            Input(nom, NCEC(nce))
        Next
        ' DLOK is always 10 rows by 16 columns, whatever Razmer is, and is read row by row.
        For dl6 = 1 To 10
            For n = 1 To 16
                Input(nom, DLOK(dl6, n))
            Next
        Next
        Input(nom, hgm)
        Input(nom, hbm)
        ' Zero means "not set" for hgm and hbm: the general default applies unless Names starts
        ' with G or T. Under Option Compare Text a lowercase first letter matches too.
        If hgm = 0 Then
            hgm = 1.8
            If Mid(Names, 1, 1) = "G" Then
                hgm = 0.8
            End If
            If Mid(Names, 1, 1) = "T" Then
                hgm = 0.6
            End If
        End If
        If hbm = 0 Then
            hbm = 2
            If Mid(Names, 1, 1) = "G" Then
                hbm = 0.8
            End If
            If Mid(Names, 1, 1) = "T" Then
                hbm = 1.2
            End If
        End If
        For dz5 = 1 To Razmer
            Input(nom, oci(dz5))
        Next
        For dz6 = 1 To Razmer
            Input(nom, KoordXc(dz6))
        Next
        For dz7 = 1 To Razmer
            Input(nom, KoordYc(dz7))
        Next
        For dz8 = 1 To Razmer
            Input(nom, KoordX(dz8))
        Next
        For dz9 = 1 To Razmer
            Input(nom, KoordY(dz9))
        Next
        For dz10 = 1 To Razmer
            Input(nom, Cka_Tryb(dz10))
        Next
        For dz11 = 1 To Razmer
            Input(nom, Cka_H(dz11))
        Next
        For dz12 = 1 To Razmer
            Input(nom, Cka_Hat(dz12))
        Next
        For dz13 = 1 To Razmer
            Input(nom, Pere_Ot(dz13))
        Next

        Exit Sub
60:

    End Sub

    ''' <summary>
    ''' Each .pik record becomes one picket at (v1, v2), turned to the direction of the nearest
    ''' point's segment, with its label written beside it.
    ''' </summary>
    Sub Piket()
        On Error GoTo ENd1
        nom = FreeFile()
        ' With no .pik file the sub returns before the active layer is changed.
        If Dir(DirR & Names & ".pik") = "" Then Exit Sub
        ThisDrawing.ActiveLayer = layerObj
        Dim v1 As Object = 0, v2 As Object = 0
        Dim dist1 As Object
        Dim dmin As Object, iii1 As Object
        Dim Stroka1 As Object = ""
        Dim i As Integer
        Dim t1t As Object
        Dim objLine As ZWCAD.ZcadLine
        FileOpen(nom, DirR & Names & ".pik", Microsoft.VisualBasic.OpenMode.Input)
        While Not EOF(nom)
            Input(nom, v1)
            Input(nom, v2)
            Input(nom, Stroka1)

            tw1(0) = v1
            tw1(1) = v2
            iii1 = 0
            dmin = 999999
            ' If Nz < 1, iii1 stays 0 and index 0 is used.
            For i = 1 To Nz
                dist1 = Sqrt((KoordX(i) - tw1(0)) ^ 2 + (KoordY(i) - tw1(1)) ^ 2)
                If dist1 < dmin Then
                    dmin = dist1
                    iii1 = i
                End If
            Next
            ' The endpoints are ordered so that T1 is the one with X not greater than the other's.
            ' The helper line then runs toward larger X before its Angle is read.
            If KoordXc(iii1) > KoordX(iii1) Then
                GoTo 564
            Else
                T2(0) = KoordX(iii1)
                T2(1) = KoordY(iii1)
                T1(0) = KoordXc(iii1)
                T1(1) = KoordYc(iii1)

                GoTo 565
            End If
564:

            T1(0) = KoordX(iii1)
            T1(1) = KoordY(iii1)
            T2(0) = KoordXc(iii1)
            T2(1) = KoordYc(iii1)
 
565:
            objLine = ThisDrawing.ModelSpace.AddLine(T1, T2)
            Ygol = objLine.Angle
            ' A label shorter than 3 characters, without a comma third from the end, or ending in
            ' ",00" gets the block and leader. Any other comma ending goes to 897 and gets text
            ' only. For example, "12" and "12,00" are drawn in full, but "12,50" gets just the
            ' text.
            If Len(Stroka1) < 3 OrElse Not (Mid(Stroka1, Len(Stroka1) - 2, 1) = ",") Then
            Else
                If Not (Mid(Stroka1, Len(Stroka1) - 2, 3) = ",00") Then
                    GoTo 897
                End If
            End If

898:
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "1piket", 0.125 * Koef_mas, 0.125 * Koef_mas, 0.5, Ygol, 1, 1, 1, 1)
            T1(0) = tw1(0)
            T1(1) = tw1(1)

            ' The leader is 5 units long, or 7 when this picket lies within 10 units of the
            ' previous one in tw4. A value of -999 in tw4(0) skips the check.
            t1t = 5

            If tw4(0) <> -999 Then
                If Sqrt((T1(0) - tw4(0)) ^ 2 + (T1(1) - tw4(1)) ^ 2) < 10 Then t1t = 7
            End If
543:
            tw4(0) = T1(0)
            tw4(1) = T1(1)

            ' The leader end is moved by t1t along (Sin, Cos) of Ygol. With Ygol = 0 it goes
            ' straight up, to (v1, v2 + t1t).
            tw1(0) = v1 + t1t * Sin(Ygol)
            tw1(1) = v2 + t1t * Cos(Ygol)
            T2(0) = tw1(0)
            T2(1) = tw1(1)
            objLine = ThisDrawing.ModelSpace.AddLine(T1, T2)
            ' This adds a 5-unit horizontal shelf that runs left from the leader's end.
            T1(0) = T2(0) - 5
            T1(1) = T2(1)


            objLine = ThisDrawing.ModelSpace.AddLine(T1, T2)
897:
            ' On the text-only path tw1 is still the picket point, so the label starts 5 units to
            ' its left.
            tw1(0) = tw1(0) - 5
            qText = ThisDrawing.ModelSpace.AddText(Stroka1, tw1, Koef_mas * 0.75)


        End While
        FileClose(nom)
        Sloi_Active(Names)
        Exit Sub
' On error the file is closed, but Sloi_Active is skipped, so the layer stays layerObj.
ENd1:
        FileClose(nom)
    End Sub

    ''' <summary>
    ''' This only sends the "_open " command string to the drawing.
    ''' </summary>
    Sub OpenProgec()
        Stroka = "_open "
        ThisDrawing.SendCommand(Stroka)
    End Sub

End Module
