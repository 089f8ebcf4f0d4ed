' Draws annotation rows and marks of a longitudinal profile into the AutoCAD model space through
' COM interop, and loads profile settings. Point positions come from the shared array PAB, scaled
' by 10 into drawing units. The length of the segment before each point comes from dl, where
' values below 0.01 count as a break, and section numbers come from Nse with per-section data in
' DLOK. Верх_Табл plus the caller's Y_kor fixes each row's height. All routines reuse the
' module-level scratch points tw1 to tw5, so arcN depends on tw1 and Ygol having been set by its
' caller.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Namespace Vyxod
Partial Module ris

    ''' <summary>
    ''' Draws the section row: an opening 15-unit tick at x=0, then at each boundary a tick, a
    ''' section label and a size label, each centred over the span since the previous boundary.
    ''' </summary>
    Public Sub ZapEeCH(ByVal Y_kor)
        Dim pod_razryv, NomDiam
        pod_razryv = 0
        tw1(0) = 0 : tw2(0) = 0
        tw1(1) = Верх_Табл + Y_kor
        tw2(1) = Верх_Табл + Y_kor + 15
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt025
        ' A boundary is drawn only where the section number changes, where the next segment is
        ' empty, or at the last point. Runs of one section share one mark, because pod_razryv is not
        ' advanced by Continue For.
        For Ak As Integer = 2 To Nz
            If Ak <> Nz Then
                If dl(Ak - 1) < 0.01 Then GoTo Sled
                If dl(Ak) >= 0.01 Then
                    If Nse(Ak - 1) = Nse(Ak) Then
                        Continue For
                    End If
                End If
            End If
            '------------------
            NomDiam = DLOK(Nse(Ak - 1), 2) * 1000
            tw1(0) = pod_razryv : tw2(0) = pod_razryv
            tw1(1) = Верх_Табл + Y_kor
            tw2(1) = Верх_Табл + Y_kor + 15
            tw1(0) = PAB(Ak) * 10
            tw2(0) = PAB(Ak) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt025
            ' The label is centred between the previous boundary and this one, shifted half a unit
            ' left; for pod_razryv=10 and PAB(Ak)=30 the text starts at (10+10-0.5)*10=195.
            tw4(0) = (pod_razryv + (PAB(Ak) - pod_razryv) * 0.5 - 0.5) * 10
            Stroka = Str(Nse(Ak - 1)) & "-" & Str(Nse(Ak - 1))
            tw4(1) = Верх_Табл + Y_kor + 9
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw4, 3)
            tw4(0) = tw4(0) - 5

            ' Adding 0.0005 before Int rounds to the nearest thousandth, so a stored 0.19999
            ' prints as 200 rather than 199; the height part sums DLOK columns 1 and 11.
            Stroka = Str(Int((DLOK(Nse(Ak - 1), 2) + 0.0005) * 1000)) +
                  "x" + Str(Int((DLOK(Nse(Ak - 1), 1) + DLOK(Nse(Ak - 1), 11) + 0.0005) * 1000)) + "h"
            Stroka = CleaTab(Stroka)

            tw4(1) = Верх_Табл + Y_kor + 3
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw4, 3)
            ' A 20-unit rule at y+8 separates the section label at y+9 from the size label at y+3,
            ' starting where the size text starts.
            tw1(0) = tw4(0) : tw2(0) = tw4(0) + 20
            tw1(1) = Верх_Табл + Y_kor + 8
            tw2(1) = Верх_Табл + Y_kor + 8
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt025
' Reached after drawing a mark and also directly when the previous segment is empty, so the next
' label is centred from this point either way.
Sled:
            pod_razryv = PAB(Ak)
        Next Ak
    End Sub

    ''' <summary>
    ''' Draws vertical lines from y=0 up to Y_kor at points NaCris to Konris; the first and last
    ''' points always get one line through the Saq path.
    ''' </summary>
    Public Sub ZaMyk(ByVal Y_kor)
        tw1(1) = 0
        tw2(1) = Y_kor
        For AK As Integer = NaCris To Konris
            tw1(0) = PAB(AK) * 10
            tw2(0) = tw1(0)
            If AK <> NaCris Then
                If AK = Konris Then
                    GoTo Saq
                End If
                ' An interior point whose preceding segment is longer than 0.01 gets no line.
                If dl(AK - 1) > 0.01 Then
                    Continue For
                End If
                ' At a break, a second line is drawn 50 units to the left before the line at the
                ' point itself; with PAB=40 the lines fall at x=350 and x=400.
                tw1(0) = tw1(0) - 50
                tw2(0) = tw1(0)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt025
                tw1(0) = tw1(0) + 50
                tw2(0) = tw1(0)
            End If
Saq:
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt025
        Next AK
    End Sub

    ''' <summary>
    ''' Loads drawing settings from Podprf.pro in DirR, after first setting defaults for some of
    ''' them so they hold when the file is absent.
    ''' </summary>
    Public Sub ReadPodPrf()
        Bv = "1" : Kv = "1" : Gpv = "1P" : Gnv = "1"
        Tpv = "1" : Tnv = "1" : Komp_St = "1" : Koef_mas = 1
        ' Any read error, including a file that ends early, jumps to the close; values read before
        ' the error stay loaded and the rest keep their earlier values.
        On Error GoTo 998
        If Dir(DirR & "Podprf.pro") = "" Then
            GoTo QQQ
        End If
        FileOpen(nom, DirR & "Podprf.pro", OpenMode.Input)
        Input(nom, Bv) : Input(nom, Kv) : Input(nom, Gpv) : Input(nom, Gnv)
        Input(nom, Tpv) : Input(nom, Tnv) : Input(nom, Komp_St) : Input(nom, Koef_mas)
        ' Int drops any fractional part, so 2.7 in the file becomes 2.
        Komp_St = Int(Komp_St) : Koef_mas = Int(Koef_mas)
        Input(nom, H_srift)
        Input(nom, Raz_ruv) : Input(nom, l_line) : Input(nom, Color_Co(1))
        Input(nom, Color_Co(2)) : Input(nom, Color_Co(3)) : Input(nom, Color_Co(4))
        Input(nom, Color_Co(5)) : Input(nom, Color_Co(6)) : Input(nom, Color_Co(7))
        Input(nom, Color_Co(8)) : Input(nom, Color_Co(9)) : Input(nom, Color_Co(10))
        Input(nom, Color_Co(11)) : Input(nom, Color_Co(12))
        Input(nom, Ris_Te)
        Input(nom, Ris_PerOrd)
        On Error GoTo 998
        Input(nom, ox21)
        Input(nom, ox22)
        Input(nom, ox23)
        Input(nom, ox25) : Input(nom, ox26) : Input(nom, ox27) : Input(nom, ox29)
        Input(nom, ox31) : Input(nom, ox32) : Input(nom, ox33) : Input(nom, ox35)
        Input(nom, ox36) : Input(nom, ox37)
        Input(nom, ox41) : Input(nom, ox42) : Input(nom, ox43) : Input(nom, ox44)
        Input(nom, ox45) : Input(nom, ox46) : Input(nom, ox47) : Input(nom, ox48) : Input(nom, ox49)
        Input(nom, ox51) : Input(nom, ox52) : Input(nom, ox53) : Input(nom, ox54)
        Input(nom, ox55) : Input(nom, ox56) : Input(nom, ox57) : Input(nom, ox58) : Input(nom, ox59)
        ' Reset before the optional tail, so a file that ends before this value leaves it at 0.
        Podpic_Внимание = 0
        On Error GoTo 998
        Dim Dob_Str
        ' Both values are read only to step past two positions in the file.
        Input(nom, Dob_Str)
        Input(nom, Dob_Str)
        Input(nom, Podpic_glyb)
        Input(nom, Podpic_poloch)
        Input(nom, Podpic_Priv)
        Input(nom, Podpic_Внимание)
998:
QQQ:
        ' This point is also reached when the file does not exist.
        FileClose(nom)
    End Sub

    ''' <summary>
    ''' Marks an angle at vertex tw1 with direction Ygol in radians, using an angular dimension and
    ''' a leader line.
    ''' </summary>
    Public Sub arcN()
        Dim ArcAng As AcadDimAngular
        Dim Ptr(2) As Double
        Dim Ptr1(2) As Double
        Dim Ptr2(2) As Double
        Dim Ptr3(2) As Double
        Ptr(0) = tw1(0) : Ptr(1) = tw1(1) : Ptr(2) = tw1(2)
        Ptr1(0) = tw1(0) - 5 : Ptr1(1) = tw1(1) : Ptr1(2) = tw1(2)
        Ptr2(0) = tw1(0) + 5 * Math.Cos(Ygol) : Ptr2(1) = tw1(1) + 5 * Math.Sin(Ygol)
        Ptr2(2) = tw1(2)
        Ptr3(0) = tw1(0) - 5 : Ptr3(1) = tw1(1) + 5 * Math.Sin(Ygol)
        Ptr3(2) = tw1(2)
        ' The vertex is tw1, the first arm runs 5 units to the left, the second runs 5 units along
        ' Ygol, and the text sits 5 units left and level with the second arm's tip.
        ArcAng = ThisDrawing.ModelSpace.AddDimAngular(Ptr, Ptr1, Ptr2, Ptr3)
        ArcAng.TextHeight = 2
        ArcAng.ArrowheadSize = 1

        Dim acadLeader As AcadLeader, vElement(8) As Double, vColor As AcadObject = Nothing, lType As Integer
        vElement(0) = tw1(0) + 10 * Math.Cos(Ygol) : vElement(1) = tw1(1) + 10 * Math.Sin(Ygol) : vElement(2) = 0
        vElement(3) = tw1(0) : vElement(4) = tw1(1) : vElement(5) = 0
        vElement(6) = tw1(0) + 10 * Math.Cos(Ygol) : vElement(7) = tw1(1) + 10 * Math.Sin(Ygol) : vElement(8) = 0
        lType = 1
        ' The leader runs out 10 units along Ygol, back to the vertex and out again; a Nothing
        ' annotation leaves it without text.
        acadLeader = ThisDrawing.ModelSpace.AddLeader(vElement, vColor, lType)
    End Sub

    ''' <summary>
    ''' Writes chainage labels "ПКn+m" at each point and marks every place where the hundred-number
    ''' changes, starting from a picket held in the registry.
    ''' </summary>
    Public Sub Picek_NomR(ByVal Y_kor As Double)
        Dim Stro2 As String, NomNach As String, Stro3 As String
        tw2(1) = Верх_Табл + Y_kor
        tw3(1) = tw2(1)
        Dim Nom_pic As String = GetSetting("ZaldaTra", "Startup", "Nom_pic", "")
        Dim Vel_pic As String = GetSetting("ZaldaTra", "Startup", "Vel_pic", "")
        ' A missing or zero TipPic gives Val 0 and draws nothing; its sign sets whether chainage
        ' grows or shrinks along the profile.
        Dim TipPic As Integer = Val(GetSetting("ZaldaTra", "Startup", "TipPic", "")) : If TipPic = 0 Then Exit Sub
        Stro2 = Nom_pic
        NomNach = Nom_pic
        Stro3 = Vel_pic
        ' Chainage in units, with a picket equal to 100; Nom_pic "12" and Vel_pic "35.5" give
        ' 1235.5.
        Dim NomAktPic As Double = Val(Stro2) * 100 + Val(Stro3)
        Dim NomAktPicData = NomAktPic
        Dim PikStr1 = tw2(0)
        Dim CirclePik As AcadCircle
        Dim Kachanov As Integer
        For I As Integer = 1 To Nz
            If dl(I - 1) > 0.01 Then
                tw2(0) = PAB(I) * 10
                If TipPic > 0 Then NomAktPic += dl(I - 1)
                If TipPic < 0 Then NomAktPic -= dl(I - 1)
                Stro2 = Str(Int(NomAktPic / 100))
                ' After adding an 80-unit segment to 1235.5, the value is 1315.5 and the label
                ' reads "ПК 13+15.50", because Str puts a leading space before positive numbers.
                Stro3 = String.Format("{0:n2}", NomAktPic - Int(NomAktPic / 100) * 100)
                Stroka = "ПК" & Stro2 & "+" & Stro3
                tw2(1) = Верх_Табл + Y_kor + 1
                Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 1.8)
                Text.Rotate(tw2, 1.570796326794895)
            Else
                tw2(0) = PAB(I) * 10
                ' A break resets the chainage to 0, so counting restarts from ПК0+0 after it.
                NomAktPic = 0 : Stro2 = "0" : Stro3 = "0"
                Stroka = "ПК" & Stro2 & "+" & Stro3
                Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 1.8)
                Text.Rotate(tw2, 1.570796326794895)
            End If
        Next I
        ' The second pass starts again from the registry chainage so that it repeats the first
        ' pass's values point by point.
        NomAktPic = NomAktPicData
        For I1 As Integer = 1 To Nz
            tw2(0) = PAB(I1) * 10
            If dl(I1 - 1) > 0.01 Then
                If TipPic > 0 Then NomAktPic += dl(I1 - 1)
                If TipPic < 0 Then NomAktPic -= dl(I1 - 1)
                Stro2 = Str(Int(NomAktPic / 100))
            Else
                NomAktPic = 0 : Stro2 = "0"
            End If
            If I1 <> 1 Then
                If NomNach <> Stro2 Then
                    ' The crossing's x is found by linear interpolation between the previous and
                    ' current points; from 1235.5 at x=100 to 1315.5 at x=900, the 1300 crossing
                    ' lands at 100+10*64.5=745. When decreasing, the crossed hundred is the
                    ' previous one: 1235.5 to 1155.5 crosses 1200 at x=455.
                    tw3(0) = PikStr1 + (tw2(0) - PikStr1) / (NomAktPic - NomAktPicData) *
    (If(TipPic < 0 And dl(I1 - 1) > 0.01, Int(NomAktPicData / 100), Int(NomAktPic / 100)) * 100 - NomAktPicData)
                    Stroka = "ПК" & If(TipPic < 0 And dl(I1 - 1) > 0.01, Str(Int(NomAktPicData / 100)), Stro2)
                    tw3(1) = Верх_Табл + Y_kor + 6
                    tw1(0) = tw3(0) : tw1(1) = tw3(1) - 3 : tw3(0) = tw3(0) - 1 : tw4(0) = tw2(0)
                    Text = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 1.8)
                    Text.Rotate(tw3, 1.570796326794895)
                    tw1(0) = tw3(0) + 1 : tw1(1) = tw3(1) - 3
                    ' Blue circle of radius 2 centred 3 units below the label base, exactly on the
                    ' crossing's x.
                    CirclePik = ThisDrawing.ModelSpace.AddCircle(tw1, 2)
                    CirclePik.color = ACAD_COLOR.acBlue
                    ' Ten vertical chords at angles of k*π/20, running from near the right edge to
                    ' the centre, hatch the circle's right half.
                    For Kachanov = 1 To 10
                        tw4(0) = tw1(0) + 2 * Math.Cos(0.1570796326794895 * Kachanov)
                        tw5(0) = tw4(0)
                        tw4(1) = tw1(1) + 2 * Math.Sin(0.1570796326794895 * Kachanov)
                        tw5(1) = tw1(1) - 2 * Math.Sin(0.1570796326794895 * Kachanov)
                        lineLi = ThisDrawing.ModelSpace.AddLine(tw4, tw5)
                    Next Kachanov
                    tw3(0) = tw3(0) + 1
                    ' A short stem joins the circle centre up to the label's baseline at the
                    ' crossing.
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw3)
                End If
            End If
            ' The current point becomes the previous one for the next segment's comparison and
            ' interpolation.
            NomNach = Stro2
            NomAktPicData = NomAktPic
            PikStr1 = tw2(0)
        Next I1
    End Sub

End Module
End Namespace
