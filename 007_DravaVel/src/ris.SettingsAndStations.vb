' Draws parts of a profile drawing into the drawing's model space and loads the settings that
' style it. The routines share module-level state: point arrays tw1 to tw5 used as scratch
' coordinates, station positions PAB scaled by 10 into drawing units, segment lengths dl where a
' value under 0.01 marks a break, the table top Верх_Табл, and the last created entity in lineLi
' or Text. ReadPodPrf fills module-level settings from a file, and arcN expects tw1 and Ygol to be
' set before it is called.
Partial Module ris
    Sub ZapEeCH(ByVal Y_kor)

        Dim pod_razryv As Object

        pod_razryv = 0
        tw1(0) = 0 : tw2(0) = 0
        tw1(1) = Верх_Табл + Y_kor : tw2(1) = Верх_Табл + Y_kor + 15
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        lineLi.Lineweight = 25

        For j = 2 To Nz
            ' The last station always closes the current cell. A zero-length segment before j only
            ' restarts the cell at PAB(j), and one after j closes the cell here.
            If j = Nz Then GoTo 5
            If dl(j - 1) < 0.01 Then GoTo 4
            If dl(j) < 0.01 Then GoTo 5
            ' Equal section numbers merge into one cell, so the cell start (pod_razryv) is not
            ' advanced.
            If Nse(j - 1) = Nse(j) Then GoTo 3
5:          tw1(0) = pod_razryv : tw2(0) = pod_razryv
            tw1(1) = Верх_Табл + Y_kor : tw2(1) = Верх_Табл + Y_kor + 15
            ' The divider is drawn at PAB(j) scaled by 10, so the x taken from pod_razryv is
            ' replaced before the line is added.
            tw1(0) = PAB(j) * 10 : tw2(0) = PAB(j) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = 25
            ' Text is centred on the cell midpoint in drawing units. For example, pod_razryv 2 and
            ' PAB(j) 6 give (2 + 2) * 10 = 40.
            tw4(0) = (pod_razryv + (PAB(j) - pod_razryv) * 0.5) * 10
            Stroka = Str(Nse(j - 1)) & "-" & Str(Nse(j - 1))
            tw4(1) = Верх_Табл + Y_kor + 9
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw4, 3)
            tw4(0) = tw4(0) - 5
            ' Sizes become whole millimetres, with a 0.0005 nudge before truncation, so 0.8
            ' becomes Int(800.5) = 800. The height adds DLOK columns 1 and 11.
            Stroka = Str(Int((DLOK(Nse(j - 1), 2) + 0.0005) * 1000)) & "x" & Str(Int((DLOK(Nse(j - 1), 1) + DLOK(Nse(j - 1), 11) + 0.0005) * 1000)) & "h"
            Stroka = CleaTab(Stroka)
            tw4(1) = Верх_Табл + Y_kor + 3
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw4, 3)
            ' This 20-unit line at height +8 separates the two text rows and starts 5 units left
            ' of the text centre.
            tw1(0) = tw4(0) : tw2(0) = tw4(0) + 20
            tw1(1) = Верх_Табл + Y_kor + 8 : tw2(1) = Верх_Табл + Y_kor + 8
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = 25

4:          pod_razryv = PAB(j)

3:      Next j

    End Sub

    ''' <summary>
    ''' Draws vertical lines from y 0 to Y_kor at stations NaCris to Konris. The first and last
    ''' stations always get one line, and interior stations get lines only where the preceding
    ''' segment is a break.
    ''' </summary>
    Sub ZaMyk(ByVal Y_kor)
        tw1(1) = 0 : tw2(1) = Y_kor
        For j = NaCris To Konris
            tw1(0) = PAB(j) * 10 : tw2(0) = tw1(0)
            If j = NaCris Then GoTo 4
            If j = Konris Then GoTo 4
            If dl(j - 1) > 0.01 Then GoTo 3
            ' At a break, a second line goes 50 units to the left, and then x is restored for the
            ' line at the station itself.
            tw1(0) = tw1(0) - 50 : tw2(0) = tw1(0)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = 25
            tw1(0) = tw1(0) + 50 : tw2(0) = tw1(0)
4:          lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = 25
3:      Next j
    End Sub

    ''' <summary>
    ''' Defaults are set first, so a missing Podprf.pro leaves them in place. Any read error jumps
    ''' to the close and keeps every value read so far.
    ''' </summary>
    Sub ReadPodPrf()

        Bv = "1" : Kv = "1" : Gpv = "1P" : Gnv = "1"
        Tpv = "1" : Tnv = "1" : Komp_St = "1" : Koef_mas = 1
        On Error GoTo myErr
        If Dir(DirR & "Podprf.pro") = "" Then GoTo 999
        FileOpen(1, DirR & "Podprf.pro", OpenMode.Input)
        Input(1, Bv)
        Input(1, Kv)
        Input(1, Gpv)
        Input(1, Gnv)
        Input(1, Tpv)
        Input(1, Tnv)
        Input(1, Komp_St)
        ' Input reads fields sequentially, so the file must hold them in exactly this order. The
        ' two counts are truncated to whole numbers.
        Input(1, Koef_mas)
        Komp_St = Int(Komp_St)
        Koef_mas = Int(Koef_mas)
        Input(1, H_srift)
        Input(1, Raz_ruv)
        Input(1, l_line)
        Input(1, Color_Co(1))
        Input(1, Color_Co(2))
        Input(1, Color_Co(3))
        Input(1, Color_Co(4))
        Input(1, Color_Co(5))
        Input(1, Color_Co(6))
        Input(1, Color_Co(7))
        Input(1, Color_Co(8))
        Input(1, Color_Co(9))
        Input(1, Color_Co(10))
        Input(1, Color_Co(11))
        Input(1, Color_Co(12))
        Input(1, Ris_Te)
        Input(1, Ris_PerOrd)
        On Error GoTo myErr
        Input(1, ox21) : Input(1, ox22) : Input(1, ox23)
        Input(1, ox25) : Input(1, ox26) : Input(1, ox27)
        Input(1, ox29) : Input(1, ox31) : Input(1, ox32)
        Input(1, ox33) : Input(1, ox35) : Input(1, ox36)
        Input(1, ox37) : Input(1, ox41) : Input(1, ox42)
        Input(1, ox43) : Input(1, ox44) : Input(1, ox45)
        Input(1, ox46) : Input(1, ox47) : Input(1, ox48)
        Input(1, ox49) : Input(1, ox51) : Input(1, ox52)
        Input(1, ox53) : Input(1, ox54) : Input(1, ox55)
        Input(1, ox56) : Input(1, ox57) : Input(1, ox58)
        Input(1, ox59)
        ' Reset first, so it stays 0 when the file ends before this field.
        Podpic_Внимание = 0
        On Error GoTo myErr
        Dim ox30 As Object = ""
        ' Two fields are read into a throwaway local only to keep the later fields aligned.
        Input(1, ox30)
        Input(1, ox30)
        Input(1, Podpic_glyb)
        Input(1, Podpic_poloch)
        Input(1, Podpic_Priv)
        Input(1, Podpic_Внимание)
myErr:
998:
999:    FileClose(nom)
    End Sub

    Sub arcN()

        Dim p_far(2) As Double
        Dim p_beg(2) As Double
        Dim m_uch(2) As Double
        Dim m_txt(2) As Double
        Dim m_DimStyle
        Dim dimObj As Object

        ' The vertex is tw1, one ray points 5 units left, and the other points 5 units along Ygol
        ' in radians. For example, Ygol = Pi/2 puts m_uch at (tw1 x, tw1 y + 5).
        p_far(0) = tw1(0) : p_far(1) = tw1(1) : p_far(2) = 0
        p_beg(0) = tw1(0) - 5 : p_beg(1) = tw1(1) : p_beg(2) = tw1(2)
        m_uch(0) = tw1(0) + 5 * Math.Cos(Ygol)
        m_uch(1) = tw1(1) + 5 * Math.Sin(Ygol)
        m_uch(2) = 0
        m_txt(0) = tw1(0) - 5 : m_txt(1) = tw1(1) + 5 * Math.Sin(Ygol) : m_txt(2) = 0

        dimObj = ThisDrawing.ModelSpace.AddDimAngular(p_far, p_beg, m_uch, m_txt)
        dimObj.TextHeight = 2
        dimObj.ArrowheadSize = 1
        dimObj.ScaleFactor = 1

        Dim m_ugv(8) As Double
        ' Leader vertices go out 10 units along Ygol, back to the vertex, and out again.
        m_ugv(0) = tw1(0) + 10 * Math.Cos(Ygol)
        m_ugv(1) = tw1(1) + 10 * Math.Sin(Ygol)
        m_ugv(2) = 0
        m_ugv(3) = tw1(0)
        m_ugv(4) = tw1(1)
        m_ugv(5) = 0
        m_ugv(6) = tw1(0) + 10 * Math.Cos(Ygol)
        m_ugv(7) = tw1(1) + 10 * Math.Sin(Ygol)
        m_ugv(8) = 0

        Dim aL = 1
        Dim s = Nothing
        ' When ReDak is "z", the dimension is kept but the leader is skipped.
        If ReDak = "z" Then Exit Sub
        m_DimStyle = ThisDrawing.ModelSpace.AddLeader(m_ugv, s, aL)

    End Sub

    Public Sub Picek_NomR(ByVal Y_kor As Double)
        Dim prevX, prevChainage As Double
        Dim s1, s2, V_pic As String
        Dim chainage As Double
        Dim Circl As Object
        Dim direction As Integer
        Dim d As Integer

        tw2(1) = Верх_Табл + Y_kor
        tw3(1) = tw2(1)
        ' The start picket, its plus and the direction come from saved settings. A direction of 0
        ' disables all labels and marks.
        s1 = GetSetting("ZaldaTra", "Startup", "Nom_pic", "")
        V_pic = GetSetting("ZaldaTra", "Startup", "Vel_pic", "")
        direction = Val(GetSetting("ZaldaTra", "Startup", "TipPic", ""))
        If direction = 0 Then Exit Sub
        s2 = s1
        ' Chainage is the picket number times 100 plus the plus, so picket 12 plus 35.5 gives
        ' 1235.5. An 80 segment forward then gives 1315.5, labelled ПК 13+15.50.
        chainage = Val(s1) * 100 + Val(V_pic)
        prevChainage = chainage
        prevX = tw2(0)
        For j = 1 To Nz
            If dl(j - 1) > 0.01 Then
                tw2(0) = PAB(j) * 10
                If direction > 0 Then chainage = chainage + dl(j - 1)
                If direction < 0 Then chainage = chainage - dl(j - 1)
                s1 = Str(Int(chainage / 100))
                V_pic = String.Format("{0:n2}", (chainage - (Int(chainage / 100) * 100)))
                Stroka = "ПК" & s1 & "+" & V_pic
                tw2(1) = Верх_Табл + Y_kor + 1
                Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 1.8)
                Text.Rotate(tw2, Pi / 2)
            Else
                tw2(0) = PAB(j) * 10
                ' A break restarts chainage at zero.
                chainage = 0
                s1 = "0"
                V_pic = "0"
                Stroka = "ПК" & s1 & "+" & V_pic
                Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 1.8)
                Text.Rotate(tw2, Pi / 2)
            End If
        Next j
        ' This second pass repeats the chainage walk from the start to find where the hundreds
        ' number changes.
        chainage = prevChainage
        For j = 1 To Nz
            tw2(0) = PAB(j) * 10
            If dl(j - 1) > 0.01 Then
                If direction > 0 Then chainage = chainage + dl(j - 1)
                If direction < 0 Then chainage = chainage - dl(j - 1)
                s1 = Str(Int(chainage / 100))
            Else
                chainage = 0
                s1 = "0"
            End If
            If j = 1 Then GoTo 3
            If s2 = s1 Then GoTo 3
            ' Interpolates the x of the crossed hundred between the previous and current station.
            ' Going forward from 1235.5 at x 0 to 1315.5 at x 800 crosses 1300 at 10 * 64.5 = 645.
            ' Going backward uses the previous value's hundred, so 1235.5 to 1155.5 crosses 1200
            ' at 355.
            tw3(0) = prevX + ((tw2(0) - prevX) / (chainage - prevChainage)) * ((If(direction < 0 And dl(j - 1) > 0.01, Int(prevChainage / 100), Int(chainage / 100)) * 100) - prevChainage)
            Stroka = "ПК" & If(direction < 0 And dl(j - 1) > 0.01, Str(Int(prevChainage / 100)), s1)
            tw3(1) = Верх_Табл + Y_kor + 6
            tw1(0) = tw3(0) : tw1(1) = tw3(1) - 3
            tw3(0) = tw3(0) - 1
            tw4(0) = tw2(0)
            Text = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 1.8)
            Text.Rotate(tw3, Pi / 2)
            tw1(0) = tw3(0) + 1 : tw1(1) = tw3(1) - 3
            ' The marker circle of radius 2 sits 3 units below the text point. Chords at angles
            ' Pi/20 to Pi/2 fill its right half.
            Circl = ThisDrawing.ModelSpace.AddCircle(tw1, 2)
            Circl.color = 5
            For d = 1 To 10
                tw4(0) = tw1(0) + 2 * Math.Cos(Pi / 20 * d)
                tw5(0) = tw4(0)
                tw4(1) = tw1(1) + 2 * Math.Sin(Pi / 20 * d)
                tw5(1) = tw1(1) - 2 * Math.Sin(Pi / 20 * d)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw4, tw5)
            Next d
            tw3(0) = tw3(0) + 1
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw3)
3:          s2 = s1
            ' Current values become the previous ones for the next segment, including for stations
            ' that got no mark.
            prevChainage = chainage
            prevX = tw2(0)
        Next j
    End Sub

End Module
