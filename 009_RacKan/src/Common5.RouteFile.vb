' Loads and saves the route data file (.fl1), and draws picket marks from a .pik file into the
' active AutoCAD drawing. readFl1 reads from handle nom, which it does not open. запись writes the
' same fields in the same order, so the two must change together: a field added to one but not the
' other shifts every value after it. Both work on module-level arrays of 211 entries indexed from
' 1, of which the first Nz hold route points. Piket uses the KoordX/KoordY and KoordXc/KoordYc
' arrays that readFl1 fills to orient each mark along the nearest route point.
Imports dwg = Autodesk.AutoCAD.Interop.Common
Imports br = Autodesk.AutoCAD.Interop.Common.AcadBlockReference
Imports Acet = Autodesk.AutoCAD.Interop
Partial Module Common5


    ''' <summary>
    ''' Reads the .fl1 layout from handle nom, which must already be open for input at its start;
    ''' the file is not closed here. Any read error, such as an early end of file, jumps to Final
    ''' and returns silently, leaving every array not yet reached with its previous values.
    ''' </summary>
    Public Sub readFl1()
        On Error GoTo Final
        Dim i, j As Integer
        Dim b As String
        For i = 1 To 211
            b = LineInput(nom)
            ' Keeps at most the first 20 characters of each line.
            haim(i) = Mid(b, 1, 20)
        Next i
        ' На Input возникает ошибка если в строке символ " например в фэ-028,13"
        For i = 1 To 211
            Input(nom, Xb(i))
        Next i
        For i = 1 To 211
            Input(nom, Xhh(i))
        Next i
        For i = 1 To 211
            Input(nom, zagl(i))
        Next i
        Input(nom, Nz)
        ' nac1 is the index just past the last of the Nz route points.
        nac1 = Nz + 1
        Input(nom, AX)
        Input(nom, Kpr)
        Input(nom, Koltp)
        Input(nom, A)
        Input(nom, B_minProf)
        Input(nom, aa)
        Input(nom, BB)
        ' A zero AX becomes 1 only on reading; запись writes back whatever AX then holds.
        If AX = 0 Then AX = 1
        For i = 1 To 211
            Input(nom, HHT(i))
        Next i
        For i = 1 To 211
            Input(nom, HAT(i))
        Next i
        For i = 1 To 211
            Input(nom, h(i))
        Next i
        For i = 1 To 211
            Input(nom, ont(i))
        Next i
        For i = 1 To 211
            Input(nom, OKT(i))
        Next i
        For i = 1 To 211
            Input(nom, dl(i))
        Next i
        For i = 1 To 211
            Input(nom, nt(i))
        Next i
        For i = 1 To 211
            Input(nom, Ykl(i))
        Next i
        For i = 1 To 211
            Input(nom, DLYS(i))
        Next i
        For i = 1 To 211
            Input(nom, Dog(i))
        Next i
        For i = 1 To 211
            Input(nom, DDA(i))
        Next i
        For i = 1 To 211
            Input(nom, ADL(i))
        Next i
        For i = 1 To 211
            Input(nom, PAB(i))
            ' PAB(1) is read at i = 1, before it is used. E.g. PAB(1)=100, PAB(5)=250 gives
            ' p1(5)=250-95=155.
            p1(i) = PAB(i) - PAB(1) * 0.95
        Next i
        For i = 1 To 211
            Input(nom, Nse(i))
        Next i
        For i = 1 To 211
            Input(nom, Ho(i))
        Next i
        For i = 1 To 211
            Input(nom, No(i))
        Next i
        For i = 1 To 211
            Input(nom, IDOR(i))
        Next i
        For i = 1 To 211
            Input(nom, ICTEC(i))
        Next i
        For i = 1 To 211
            Input(nom, NOMKOL(i))
        Next i
        For i = 1 To 211
            Input(nom, NOMPG(i))
        Next i
        For i = 1 To 211
            Input(nom, G(i))
        Next i
        For i = 1 To 211
            Input(nom, IG(i))
        Next i
        For i = 1 To 211
            Input(nom, IZAK(i))
        Next i
        For i = 1 To 211
            Input(nom, ILOT(i))
        Next i
        For i = 1 To 211
            Input(nom, NOMCB(i))
        Next i
        For i = 1 To 211
            Input(nom, hgmin(i))
        Next i
        For i = 1 To 211
            Input(nom, NCEC(i))
        Next i
        Dim r As Double

        ' DLOK is stored row by row as 10 rows of 16 values, in the same order запись writes them.
        For i = 1 To 10
            For j = 1 To 16
                Input(nom, r)
                DLOK(i, j) = r
            Next
        Next


        Input(nom, hgm)
        Input(nom, hbm)
        ' Zero in the file means unset, and the defaults depend on the first letter of Names: G
        ' gives hgm = 0.8 and hbm = 0.8, T gives 0.6 and 1.2, and any other letter gives 1.8 and
        ' 2.
        If hgm = 0 Then
            hgm = 1.8
            If Mid(Names, 1, 1) = "G" Then hgm = 0.8
            If Mid(Names, 1, 1) = "T" Then hgm = 0.6
        End If
        If hbm = 0 Then
            hbm = 2
            If Mid(Names, 1, 1) = "G" Then hbm = 0.8
            If Mid(Names, 1, 1) = "T" Then hbm = 1.2
        End If
        For i = 1 To 211
            Input(nom, oci(i))
        Next i
        For i = 1 To 211
            Input(nom, KoordXc(i))
        Next i
        For i = 1 To 211
            Input(nom, KoordYc(i))
        Next i
        For i = 1 To 211
            Input(nom, KoordX(i))
        Next i
        For i = 1 To 211
            Input(nom, KoordY(i))
        Next
        '***промежуточные значения
        For i = 1 To 211
            Input(nom, Cka_Tryb(i))
        Next
        For i = 1 To 211
            Input(nom, Cka_H(i))
        Next
        For i = 1 To 211
            Input(nom, Cka_Hat(i))
        Next
        For i = 1 To 211
            Input(nom, Pere_Ot(i))
        Next

        Exit Sub
Final:
        Exit Sub
    End Sub
    ''' <summary>
    ''' Draws one picket mark for each record of the .pik file named after Names in DirR; each
    ''' record is x, y and a label string. If that file does not exist it returns at once, before
    ''' the layer is changed. Marks go on layerObj, and the layer is switched back through
    ''' Sloi_Active afterwards.
    ''' </summary>
    Public Sub Piket()
        On Error GoTo Ohibka
        '*** Рисуем стрелку и выносной пикет
        nom = FreeFile()
        If Dir(DirR & Names & ".pik", FileAttribute.Normal) = "" Then Exit Sub
        ThisDrawing.ActiveLayer = layerObj
        Dim x, y, s As Object
        x = 0
        y = 0
        s = ""
        FileOpen(nom, DirR & Names & ".pik", OpenMode.Input)
        Dim dd As Object
        Dim dmin As Object
        Dim iii1 As Integer
        Dim k As Integer
        While (Not EOF(nom))
            Input(nom, x)
            Input(nom, y)
            Input(nom, s)
            tw1(0) = x
            tw1(1) = y
            iii1 = 0
            dmin = 999999
            ' Finds the route point nearest to (x, y) among 1..Nz; with Nz = 0 the loop is empty
            ' and iii1 stays 0, so element 0 of the coordinate arrays is used.
            For k = 1 To Nz
                dd = Math.Sqrt(Math.Pow((KoordX(k) - tw1(0)), 2) + Math.Pow((KoordY(k) - tw1(1)), 2))
                If dd < dmin Then
                    dmin = dd
                    iii1 = k
                End If
            Next
            ' Orders the two ends so that T1 has the smaller or equal X; the line then points
            ' toward larger X, and its angle stays in the first or fourth quadrant.
            If KoordXc(iii1) <= KoordX(iii1) Then
                T2(0) = KoordX(iii1)
                T2(1) = KoordY(iii1)
                T1(0) = KoordXc(iii1)
                T1(1) = KoordYc(iii1)
            Else
564:
                T1(0) = KoordX(iii1)
                T1(1) = KoordY(iii1)
                T2(0) = KoordXc(iii1)
                T2(1) = KoordYc(iii1)
            End If
565:
            Dim l1 As Acet.Common.AcadLine
            ' The line exists only so its angle can be read in radians, and it is deleted straight
            ' away.
            l1 = ThisDrawing.ModelSpace.AddLine(T1, T2)
            Ygol = l1.Angle
            l1.Delete()
            ' A label ending in a comma and two digits other than 00, e.g. 12+45,50, skips the
            ' block and the leader. Control jumps to 897 with tw1 still at (x, y), so the text
            ' lands at (x - 5, y). A label such as 12+45,00, or one without such a suffix, gets
            ' the full mark.
            If Len(s) >= 3 AndAlso Mid(s, Len(s) - 2, 1) = "," Then
                If Mid(s, Len(s) - 2, 3) <> ",00" Then
                    GoTo 897  'Не рисовать стрелку
                End If
            End If
898:
            'стрелки нет, выносной пикет есть
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "1piket", Koef_mas * 0.125, Koef_mas * 0.125, 0.5, Ygol, 1, 1, 1, 1)
            T1(0) = tw1(0)
            T1(1) = tw1(1)
            dd = 5
            ' tw4 keeps the previous leader start; -999 means there is none. A mark within
            ' 10 units of the previous one gets a 7-unit leader instead of 5, so the labels do not
            ' overlap.
            If tw4(0) <> -999 Then 'селектор - если -999 то не обрабатываем
                If Math.Sqrt(((T1(0) - tw4(0)) ^ 2) + ((T1(1) - tw4(1)) ^ 2)) < 10 Then dd = 7
            End If
543:
            tw4(0) = T1(0)
            tw4(1) = T1(1)
            ' Leader end is the point shifted by dd along (sin, cos) of the line angle; a 5-unit
            ' shelf then runs left, and the text starts at its left end.
            tw1(0) = x + dd * Math.Sin(Ygol)
            tw1(1) = y + dd * Math.Cos(Ygol)
            T2(0) = tw1(0)
            T2(1) = tw1(1)
            l1 = ThisDrawing.ModelSpace.AddLine(T1, T2)
            T1(0) = T2(0) - 5
            T1(1) = T2(1)
            l1 = ThisDrawing.ModelSpace.AddLine(T1, T2)
897:
            ' Text height scales with Koef_mas, as the block scale does (0.75 against 0.125).
            tw1(0) = tw1(0) - 5
            qText = ThisDrawing.ModelSpace.AddText(s, tw1, Koef_mas * 0.75)
        End While

        FileClose(nom)
        Call Sloi_Active(Names)
        Exit Sub
' On any error the file is closed, the layer chosen by Sloi_Active is restored and the error is shown.
Ohibka:
        FileClose(nom)
        Call Sloi_Active(Names)
        MsgBox(Err.Description)

    End Sub

    Public Sub OpenProgec()
        ' Sends the open command to the AutoCAD command line; the trailing space acts as Enter.
        Stroka = "_open "
        ThisDrawing.SendCommand(Stroka)
    End Sub
    ''' <summary>
    ''' Writes all route data to the .fl1 file in the exact order readFl1 reads it. Handle nom is
    ''' closed first and then reused for this file. Profil.Write_Cka is called once the file is
    ''' closed.
    ''' </summary>
    Public Sub запись()

        Dim ymax, ymin As Double
        Dim i As Integer
        Dim j As Integer
        Dim iik As Object
        FileClose(nom)
        nom = FreeFile()
        FileOpen(nom, DirR & Names & ".fl1", OpenMode.Output)
        For i = 1 To 211
            PrintLine(nom, haim(i))
        Next

        запR(Xb, 211)
        запR(Xhh, 211)
        запR(zagl, 211)
        If Nz = 0 Then Nz = 0
        PrintLine(nom, Nz)
        If AX = 0 Then AX = 0
        PrintLine(nom, AX)
        If Kpr = 0 Then Kpr = 0
        PrintLine(nom, Kpr)
        If Koltp = 0 Then Koltp = 0
        PrintLine(nom, Koltp)
        If A = 0 Then A = 0
        PrintLine(nom, A)

        ' ymax and ymin start at opposite extremes so that the first point sets both. ymin takes
        ' the h values, plus any OHT value whose magnitude is at least 0.1; an OHT near zero is
        ' treated as absent. With Nz = 0 neither value changes, so BB comes out at about -2e12.
        ymax = -1000000000000.0

        ymin = -ymax
        For i = 1 To Nz
            If ymax < h(i) Then ymax = h(i)
            If ymin > h(i) Then ymin = h(i)
            If Math.Abs(OHT(i)) < 0.1 Then
            Else
                If ymin > OHT(i) Then ymin = OHT(i)
            End If

        Next i

        ' E.g. pipe levels 120–125 and lowest ground 118: ymin=103, B_minProf=109, BB=22.
        ' These three are always recomputed here, not taken from what was read.
        ymin = (ymin - 15)
        B_minProf = ymin + 6
        BB = ymax - ymin
        ' aa depends on the PAB value of the last route point; with Nz = 0 this reads PAB(0).
        aa = PAB(Nz) + 23
        If (B_minProf = 0.0) Then B_minProf = 0.0
        PrintLine(nom, B_minProf)
        If (aa = 0.0) Then aa = 0.0
        PrintLine(nom, aa)
        If (BB = 0.0) Then BB = 0.0
        PrintLine(nom, BB)

        запR(HHT, 211)
        запR(HAT, 211)
        запR(h, 211)
        запR(ont, 211)
        запR(OKT, 211)

        запR(dl, 211)
        запi(nt, 211)
        запR(Ykl, 211)
        запR(DLYS, 211) : запR(Dog, 211) : запR(DDA, 211) : запR(ADL, 211)
        запR(PAB, 211) : запi(Nse, 211)
        запR(Ho, 211) : Dim ii As Integer
        ' Only the first Nz entries of No are raised to at least 1; the rest are written as they
        ' are.
        For ii = 1 To Nz
            If No(ii) < 1 Then No(ii) = 1
        Next
        ' Only element 1 of each of these arrays gets a default of 1 when it is zero.
        If IG(1) = 0 Then IG(1) = 1
        If ICTEC(1) = 0 Then ICTEC(1) = 1
        If IDOR(1) = 0 Then IDOR(1) = 1
        If NCEC(1) = 0 Then NCEC(1) = 1
        запi(No, 211) : запi(IDOR, 211) : запi(ICTEC, 211)
        запs(NOMKOL, 211)
        запi(NOMPG, 211) : запR(G, 211) : запi(IG, 211)
        запi(IZAK, 211) : запi(ILOT, 211) : запi(NOMCB, 211) : запR(hgmin, 211) : запi(NCEC, 211)
        For iik = 1 To 10
            For j = 1 To 16
                If DLOK(iik, j) = 0 Then DLOK(iik, j) = 0.0#
                ' Str writes non-negative values with a leading space, which Input still reads
                ' back as a number.
                PrintLine(nom, Str(DLOK(iik, j)))
            Next
        Next
        ' hgm and hbm are written as held; a zero is replaced with a default only when readFl1
        ' reads it back.
        PrintLine(nom, hgm)
        PrintLine(nom, hbm)
        запR(oci, 211)
        запR(KoordXc, 211)
        запR(KoordYc, 211)
        запR(KoordX, 211)
        запR(KoordY, 211)

        запR(Cka_Tryb, 211)
        запR(Cka_H, 211)
        запR(Cka_Hat, 211)
        запR(Pere_Ot, 211)

        FileClose(nom)
        Profil.Write_Cka()

    End Sub
End Module
