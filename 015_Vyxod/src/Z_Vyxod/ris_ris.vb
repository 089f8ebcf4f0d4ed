' Draws annotations for a profile table into the model space of the current ZWCAD drawing, and
' loads the output settings that drive them. The routines draw chamber boundaries with their names
' and sizes, closing verticals at section ends and breaks, an angle dimension with a leader, and
' picket labels. They share module-level point arrays tw1 to tw5, the station arrays PAB, dl and
' Nse, and the table top Верх_Табл, with Y_kor shifting each row up. A station's drawing x is
' PAB(i)*10, and a dl value below 0.01 marks a break between sections. ReadPodPrf fills the
' settings fields from Podprf.pro in a fixed field order.
Option Compare Text

Namespace Z_Vyxod
Partial Module ris
    Public Sub ZapEeCH(Y_kor)
        ' Holds the PAB position of the last drawn boundary; starting at 0 makes the first chamber
        ' span from the table origin.
        Dim pod_razryv As Object = 0
        ' Opening tick at x 0, spanning the 15-unit chamber header.
        tw1(0) = 0
        tw2(0) = 0
        tw1(1) = Верх_Табл + Y_kor
        tw2(1) = Верх_Табл + Y_kor + 15 ' шапка камеры
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt025

        For i As Integer = 2 To Nz

            ' Draw at the last station and before a zero-length segment; after a zero-length
            ' segment just move the start; while Nse stays the same, skip so equal chambers merge
            ' into one span.
            If i = Nz Then GoTo 1
            If dl(i - 1) < 0.01 Then GoTo 9
            If dl(i) < 0.01 Then GoTo 1
            If Nse(i - 1) = Nse(i) Then GoTo 10
1:

            ' Рисуем линию камеры
            Dim h
            h = DLOK(Nse(i - 1), 2) * 1000
            If h < 0.01 Then

            Else

            End If

            tw1(0) = pod_razryv
            tw2(0) = pod_razryv

            tw1(1) = Верх_Табл + Y_kor
            tw2(1) = Верх_Табл + Y_kor + 15 ' шапка камеры

            tw1(0) = PAB(i) * 10
            tw2(0) = PAB(i) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt025

            ' Label sits midway across the span, e.g. pod_razryv 2 and PAB(i) 6 give (2 + 2) * 10
            ' = 40.
            tw4(0) = (pod_razryv + (PAB(i) - pod_razryv) * 0.5) * 10
            Stroka = Str(Nse(i - 1)) + "-" + Str(Nse(i - 1))
            tw4(1) = Верх_Табл + Y_kor + 9
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw4, 3)
            tw4(0) = tw4(0) - 5

            ' размеры колодца
            Stroka = Str(Int((DLOK(Nse(i - 1), 2) + 0.0005) * 1000)) + "x" + Str(Int((DLOK(Nse(i - 1), 1) + DLOK(Nse(i - 1), 11) + 0.0005) * 1000)) + "h"
            Stroka = CleaTab(Stroka)
            tw4(1) = Верх_Табл + Y_kor + 3
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw4, 3)

            ' A 20-unit rule at height 8 separates the name at height 9 from the size at height 3,
            ' starting 5 left of the labels.
            tw1(0) = tw4(0)
            tw2(0) = tw4(0) + 20
            tw1(1) = Верх_Табл + Y_kor + 8
            tw2(1) = Верх_Табл + Y_kor + 8
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt025
9:
            ' Only drawn boundaries and breaks reach here; the Nse-equal jump to 10 keeps the
            ' older start.
            pod_razryv = PAB(i)
10:
        Next
    End Sub
    Public Sub ZaMyk(Y_kor)
        ' Each vertical runs from y 0 up to Y_kor.
        tw1(1) = 0
        tw2(1) = Y_kor


        For i As Integer = NaCris To Konris
            tw1(0) = PAB(i) * 10
            tw2(0) = tw1(0)
            ' The first and last stations always get one line; an interior station gets lines only
            ' after a zero-length segment.
            If i = NaCris Then GoTo 1
            If i = Konris Then GoTo 1
            If dl(i - 1) > 0.01 Then GoTo 2
            ' At a break, a second line goes 50 units to the left, then x is restored for the line
            ' at the station itself.
            tw1(0) = tw1(0) - 50
            tw2(0) = tw1(0)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt025
            tw1(0) = tw1(0) + 50
            tw2(0) = tw1(0)

1:          lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt025
2:
        Next
    End Sub
    Public Sub ReadPodPrf()
        ' Defaults apply only when the file is missing; fields after a failed read keep their
        ' previous values.
        Bv = "1" : Kv = "1" : Gpv = "1P" : Gnv = "1" : Tpv = "1" : Tnv = "1" : Komp_St = "1" : Koef_mas = 1
        On Error GoTo 998
        ' The output settings that frmPodpr0 writes into the object folder.
        If Dir(DirR & "Podprf.pro") = "" Then GoTo 99998
        ' Values are read positionally, so the order here must match the order in which the file
        ' was written.
        FileOpen(1, DirR & "Podprf.pro", OpenMode.Input)
        Input(1, Bv) : Input(1, Kv) : Input(1, Gpv) ' читаем данные о профиле для подстановки 
        Input(1, Gnv) : Input(1, Tpv) : Input(1, Tnv)
        Input(1, Komp_St) : Input(1, Koef_mas)
        ' Both values are truncated to integers, e.g. 2.7 becomes 2.
        Komp_St = Int(Komp_St) : Koef_mas = Int(Koef_mas)
        Input(1, H_srift) : Input(1, Raz_ruv) : Input(1, l_line)
        Input(1, Color_Co(1)) : Input(1, Color_Co(2)) : Input(1, Color_Co(3)) : Input(1, Color_Co(4))
        Input(1, Color_Co(5))
        Input(1, Color_Co(6)) : Input(1, Color_Co(7)) : Input(1, Color_Co(8)) : Input(1, Color_Co(9))
        Input(1, Color_Co(10)) : Input(1, Color_Co(11)) : Input(1, Color_Co(12))
        Input(1, Ris_Te) : Input(1, Ris_PerOrd)
        On Error GoTo 998
        Input(1, ox21) : Input(1, ox22) : Input(1, ox23) ' Горизонты
        Input(1, ox25) : Input(1, ox26) : Input(1, ox27) : Input(1, ox29)
        Input(1, ox31) : Input(1, ox32) : Input(1, ox33) : Input(1, ox35)
        Input(1, ox36) : Input(1, ox37)
        Input(1, ox41) : Input(1, ox42) : Input(1, ox43) ' Сети
        Input(1, ox44) : Input(1, ox45) : Input(1, ox46) : Input(1, ox47)
        Input(1, ox48) : Input(1, ox49)
        Input(1, ox51) : Input(1, ox52) : Input(1, ox53) ' Коллекторы
        Input(1, ox54) : Input(1, ox55) : Input(1, ox56) : Input(1, ox57)
        Input(1, ox58) : Input(1, ox59)
        ' Reset first, so a file ending before this field leaves it 0.
        Podpic_Внимание = 0
        On Error GoTo 998
        Dim qqq As Object = ""
        ' Two stored values are read and discarded to keep later fields aligned.
        Input(1, qqq) : Input(1, qqq)
        Input(1, Podpic_glyb) : Input(1, Podpic_poloch) : Input(1, Podpic_Priv)
        Input(1, Podpic_Внимание)
998:
99998:
        ' Both the missing-file jump and any read error end here.
        FileClose(1)
    End Sub
    Public Sub arcN()
        Dim dd(2), dd1(2), dd2(2), dd3(2) As Double
        Dim oArc As ZWCAD.ZcadObject
        ' Relies on the caller setting tw1 as the vertex and Ygol in radians; the arms are 5 long,
        ' one pointing left and one along Ygol.
        dd(0) = tw1(0) : dd(1) = tw1(1) : dd(2) = tw1(2)
        dd1(0) = tw1(0) - 5 : dd1(1) = tw1(1) : dd1(2) = tw1(2)
        dd2(0) = tw1(0) + 5 * Math.Cos(Ygol)
        dd2(1) = tw1(1) + 5 * Math.Sin(Ygol)
        dd2(2) = tw1(2)
        dd3(0) = tw1(0) - 5 : dd3(1) = tw1(1) + 5 * Math.Sin(Ygol) : dd3(2) = tw1(2)

        Dim dimang As ZWCAD.ZcadDimAngular = ThisDrawing.ModelSpace.AddDimAngular(dd, dd1, dd2, dd3)
        dimang.TextHeight = 2
        dimang.ArrowheadSize = 1
        Dim arrArr(8) As Double
        ' The leader's three vertices are a point 10 along Ygol, the vertex, and that same point
        ' again.
        arrArr(0) = tw1(0) + 10 * Math.Cos(Ygol)
        arrArr(1) = tw1(1) + 10 * Math.Sin(Ygol)
        arrArr(2) = 0
        arrArr(3) = tw1(0)
        arrArr(4) = tw1(1)
        arrArr(5) = 0
        arrArr(6) = tw1(0) + 10 * Math.Cos(Ygol)
        arrArr(7) = tw1(1) + 10 * Math.Sin(Ygol)
        arrArr(8) = 0
        Dim Type_1 As Integer = 1
        Dim oleader As ZWCAD.ZcadLeader = ThisDrawing.ModelSpace.AddLeader(arrArr, oArc, Type_1)

    End Sub
    Public Sub Picek_NomR(ByVal Y_kor As Double)

        tw2(1) = Верх_Табл + Y_kor
        tw3(1) = tw2(1)
        ' Start picket, plus and direction come from the registry; TipP 0 disables labels, and its
        ' sign chooses counting up or down.
        Dim NP As String = GetSetting("ZaldaTra", "Startup", "Nom_pic", "")
        Dim Nom_pic As String
        Dim Nom_pic_pred As String
        Dim NP1 As String = GetSetting("ZaldaTra", "Startup", "Vel_pic", "")
        Dim H_pic As String
        Dim TipP As Integer = Val(GetSetting("ZaldaTra", "Startup", "TipPic", ""))
        If TipP = 0 Then GoTo 9966
        Nom_pic = NP : Nom_pic_pred = NP : H_pic = NP1
        Dim Nom_pic1, H_pic1 As Double
        ' Chainage is kept as picket*100 + plus, e.g. picket "12" and plus "35.5" give 1235.5.
        Nom_pic1 = Val(Nom_pic) * 100 + Val(H_pic)
        H_pic1 = Nom_pic1
        Dim xyz As Double
        xyz = tw2(0)

        For i As Integer = 1 To Nz
            If dl(i - 1) > 0.01 Then
                tw2(0) = PAB(i) * 10
                If TipP > 0 Then Nom_pic1 = Nom_pic1 + dl(i - 1)
                If TipP < 0 Then Nom_pic1 = Nom_pic1 - dl(i - 1)
                Nom_pic = Str(Int(Nom_pic1 / 100))
                ' The plus is the remainder after the hundreds, shown with two decimals, e.g.
                ' 1315.5 gives 15.50.
                H_pic = String.Format("{0:n2}", Nom_pic1 - Int(Nom_pic1 / 100) * 100)
                Stroka = "ПК" + Nom_pic + "+" + H_pic
                tw2(1) = Верх_Табл + Y_kor + 1
                Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 1.8)
                Text.Rotate(tw2, Math.PI / 2)
            Else
                ' After a zero-length segment the count restarts at ПК0+0.
                tw2(0) = PAB(i) * 10
                Nom_pic1 = 0
                Nom_pic = "0"
                H_pic = "0"
                Stroka = "ПК" + Nom_pic + "+" + H_pic
                Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 1.8)
                Text.Rotate(tw2, Math.PI / 2)
            End If
        Next
        ' Second pass recounts from the start to find where the hundreds change between stations.
        Nom_pic1 = Val(NP) * 100 + Val(NP1)
        For i As Integer = 1 To Nz
            tw2(0) = PAB(i) * 10
            If dl(i - 1) > 0.01 Then
                If TipP > 0 Then Nom_pic1 = Nom_pic1 + dl(i - 1)
                If TipP < 0 Then Nom_pic1 = Nom_pic1 - dl(i - 1)
                Nom_pic = Str(Int(Nom_pic1 / 100))
            Else
                Nom_pic1 = 0
                Nom_pic = "0"
            End If
            If i = 1 Then GoTo 8
            If Nom_pic_pred = Nom_pic Then GoTo 7
            ' Interpolates the round picket's x, e.g. 1235.5 at x 0 to 1315.5 at x 800 gives 800 /
            ' 80 * (1300 - 1235.5) = 645; when counting down, the crossed hundred is the previous
            ' station's.
            tw3(0) = xyz + (tw2(0) - xyz) / (Nom_pic1 - H_pic1) * (If(TipP < 0 And dl(i - 1) > 0.01, Int(H_pic1 / 100), Int(Nom_pic1 / 100)) * 100 - H_pic1)
            Stroka = "ПК" + If(TipP < 0 And dl(i - 1) > 0.01, Str(Int(H_pic1 / 100)), Nom_pic)
            tw3(1) = Верх_Табл + Y_kor + 6
            ' Нарисуем кружочек
            tw1(0) = tw3(0) : tw1(1) = tw3(1) - 3
            tw3(0) = tw3(0) - 1 : tw4(0) = tw2(0)
            Text = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 1.8)
            Text.Rotate(tw3, Math.PI / 2)
            ' кружок
            tw1(0) = tw3(0) + 1
            tw1(1) = tw3(1) - 3
            ' Circle of radius 2 centred 3 below the text base, joined to it by the line drawn
            ' after the hatching.
            Dim oCircle As ZWCAD.ZcadCircle = ThisDrawing.ModelSpace.AddCircle(tw1, 2)
            oCircle.color = ZWCAD.ZCAD_COLOR.zcBlue

            ' Ten vertical chords at angles π/20 to π/2 hatch the right half of the circle.
            For j As Integer = 1 To 10
                tw4(0) = tw1(0) + 2 * Math.Cos((Math.PI / 20) * j)
                tw5(0) = tw4(0)
                tw4(1) = tw1(1) + 2 * Math.Sin((Math.PI / 20) * j)
                tw5(1) = tw1(1) - 2 * Math.Sin((Math.PI / 20) * j)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw4, tw5)
            Next
            tw3(0) = tw3(0) + 1
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw3)
7:
8:
            ' Runs for every station, including skipped ones, so each step compares with the
            ' previous station.
            Nom_pic_pred = Nom_pic
            H_pic1 = Nom_pic1
            xyz = tw2(0)
        Next

9966:
    End Sub
End Module
End Namespace
