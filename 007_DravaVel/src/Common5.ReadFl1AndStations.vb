' Loads one record of per-item arrays and scalars from the already open file number nom into
' shared module variables, then draws a labelled marker for each point of a .pik file beside the
' nearest station, and can send an open command to the drawing. readFl1 needs nom opened
' beforehand and Razmer set. It fills Nz and the KoordX, KoordY, KoordXc and KoordYc arrays, which
' Piket reads to find stations. Piket takes a new file number into nom for its own file and keeps
' the previous marker point in tw4 between records.
Partial Module Common5
    Public Sub readFl1()
        Dim I, I1, I2, I5, I6, I7, I8, I9, I10, I11, I12 As Integer
        Dim I13, I14, I15, I16, I17, I18, I19, I20 As Integer
        Dim I22, I23, I24, I25, I26, I27, I28, I29, I30, I31, I32, I33, I34 As Integer
        Dim I35, I36, I37, I38, I39, I40, I41, I42, I43 As Integer
        ' Values are read in a fixed order that must match the file layout exactly. Any read
        ' error, including reaching the end of the file, jumps to the end of the method, so every
        ' array after the failing read keeps its earlier values.
        On Error GoTo metka
        ' Each array takes Razmer values into elements 1 to Razmer; element 0 is never read.
        For I = 1 To Razmer
            Input(nom, Xb(I))
        Next
        For I1 = 1 To Razmer
            Input(nom, Xhh(I1))
        Next
        For I2 = 1 To Razmer
            Input(nom, zagl(I2))
        Next
        Input(nom, Nz)
        ' nac1 is the index just after the last of the Nz items, for example Nz = 12 gives 13.
        nac1 = Nz + 1
        Input(nom, AX)
        Input(nom, Kpr)
        Input(nom, Koltp)
        Input(nom, A)
        Input(nom, B_minProf)
        Input(nom, aa)
        Input(nom, BB)
        ' A zero AX read from the file is replaced by 1.
        If AX = 0 Then AX = 1
        For I5 = 1 To Razmer
            Input(nom, HHT(I5))
        Next
        For I6 = 1 To Razmer
            Input(nom, HAT(I6))
        Next
        For I7 = 1 To Razmer
            Input(nom, h(I7))
        Next
        For I8 = 1 To Razmer
            Input(nom, ont(I8))
        Next
        For I9 = 1 To Razmer
            Input(nom, OKT(I9))
        Next
        For I10 = 1 To Razmer
            Input(nom, dl(I10))
        Next
        For I11 = 1 To Razmer
            Input(nom, nt(I11))
        Next
        For I12 = 1 To Razmer
            Input(nom, Ykl(I12))
        Next
        For I13 = 1 To Razmer
            Input(nom, DLYS(I13))
        Next
        For I14 = 1 To Razmer
            Input(nom, Dog(I14))
        Next
        For I15 = 1 To Razmer
            Input(nom, DDA(I15))
        Next
        For I16 = 1 To Razmer
            Input(nom, ADL(I16))
        Next
        For I17 = 1 To Razmer
            Input(nom, PAB(I17))
            ' p1 holds each PAB relative to 95% of the first: PAB(1) = 100 and PAB(3) = 120 give
            ' p1(1) = 5 and p1(3) = 25; PAB(1) is read on the first pass, so every p1 uses it.
            p1(I17) = PAB(I17) - PAB(1) * 0.95
        Next
        For I18 = 1 To Razmer
            Input(nom, Nse(I18))
        Next
        For I19 = 1 To Razmer
            Input(nom, Ho(I19))
        Next
        For I20 = 1 To Razmer
            Input(nom, No(I20))
        Next
        For I22 = 1 To Razmer
            Input(nom, IDOR(I22))
        Next
        For I23 = 1 To Razmer
            Input(nom, ICTEC(I23))
        Next
        For I24 = 1 To Razmer
            Input(nom, NOMKOL(I24))
        Next
        For I25 = 1 To Razmer
            Input(nom, NOMPG(I25))
        Next
        Dim XX As Double
        For I28 = 1 To Razmer
            Input(nom, G(I28))
        Next
        For I29 = 1 To Razmer
            Input(nom, IG(I29))
        Next
        For I30 = 1 To Razmer
            Input(nom, IZAK(I30))
        Next
        For I31 = 1 To Razmer
            Input(nom, ILOT(I31))
        Next
        For I32 = 1 To Razmer
            Input(nom, NOMCB(I32))
        Next
        For I33 = 1 To Razmer
            Input(nom, hgmin(I33))
        Next
        For I34 = 1 To Razmer
            Input(nom, NCEC(I34))
        Next
        ' DLOK is a 10 by 16 table read row by row, 16 values per row, through the Double XX.
        For I26 = 1 To 10
            For I27 = 1 To 16
                Input(nom, XX)
                DLOK(I26, I27) = XX
            Next
        Next
        Input(nom, hgm)
        Input(nom, hbm)
        ' A zero read from the file picks a default by the first letter of Names: "G" gives 0.8
        ' for both values, "T" gives hgm 0.6 and hbm 1.2, and any other letter gives 1.8 and 2.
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
        For I35 = 1 To Razmer
            Input(nom, oci(I35))
        Next
        For I36 = 1 To Razmer
            Input(nom, KoordXc(I36))
        Next
        For I37 = 1 To Razmer
            Input(nom, KoordYc(I37))
        Next
        For I38 = 1 To Razmer
            Input(nom, KoordX(I38))
        Next
        For I39 = 1 To Razmer
            Input(nom, KoordY(I39))
        Next
        For I40 = 1 To Razmer
            Input(nom, Cka_Tryb(I40))
        Next
        For I41 = 1 To Razmer
            Input(nom, Cka_H(I41))
        Next
        For I42 = 1 To Razmer
            Input(nom, Cka_Hat(I42))
        Next
        For I43 = 1 To Razmer
            Input(nom, Pere_Ot(I43))
        Next
metka:
    End Sub

    Public Sub Piket()
        Dim dd, dmin, iii1 As Object
        Dim NewLine As Object
        Dim I As Integer
        On Error GoTo metka
        nom = FreeFile()
        ' Without the point file nothing is drawn and the active layer is left unchanged.
        If Dir(DirR & Names & ".pik") = "" Then Exit Sub
        ThisDrawing.ActiveLayer = layerObj
        Dim p1, p2 As Object
        Dim Ty As Object
        p1 = 0
        p2 = 0
        Ty = ""
        FileOpen(nom, DirR & Names & ".pik", OpenMode.Input)

        ' Each record holds x, y and the label text, in that order.
        While Not EOF(nom)
            Input(nom, p1)
            Input(nom, p2)
            Input(nom, Ty)
            tw1(0) = p1
            tw1(1) = p2
            iii1 = 0
            dmin = 999999
            ' Points at 999999 or more from the station, or Nz below 1, leave iii1 at 0.
            For I = 1 To Nz
                dd = Math.Sqrt((KoordX(I) - tw1(0)) ^ 2 + (KoordY(I) - tw1(1)) ^ 2)
                If dd < dmin Then dmin = dd : iii1 = I
            Next
            ' T1 gets the end with the smaller X, or the KoordXc end on a tie, so the line runs
            ' toward increasing X and its Angle, kept in Ygol, rotates the marker.
            If KoordXc(iii1) > KoordX(iii1) Then
            Else : T2(0) = KoordX(iii1) : T2(1) = KoordY(iii1) : T1(0) = KoordXc(iii1) : T1(1) = KoordYc(iii1) : GoTo 565
            End If
564:        T1(0) = KoordX(iii1) : T1(1) = KoordY(iii1) : T2(0) = KoordXc(iii1) : T2(1) = KoordYc(iii1)
565:        NewLine = ThisDrawing.ModelSpace.AddLine(T1, T2)
            Ygol = NewLine.Angle
            ' A text with a comma third from the end and a fraction other than ",00" gets no
            ' marker or tick, only its label. A text shorter than three characters skips
            ' this test.
            If Len(Ty) > 2 AndAlso Mid(Ty, Len(Ty) - 2, 1) = "," Then
                If Mid(Ty, Len(Ty) - 2, 3) <> ",00" Then GoTo 897
            End If

898:        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "1piket", 0.125 * Koef_mas, 0.125 * Koef_mas, 0.5, Ygol, 1, 1, 1, 1)
            T1(0) = tw1(0) : T1(1) = tw1(1)
            dd = 5
            ' tw4 holds the previous marker point; -999 in its X means no marker has been drawn,
            ' so the spacing test is skipped.
            If tw4(0) = -999 Then GoTo 543
            ' A marker closer than 10 units to the previous one gets a 7 unit tick instead of 5,
            ' so labels of neighbouring markers sit at different offsets.
            If Math.Sqrt(((T1(0)) - tw4(0)) ^ 2 + ((T1(1)) - tw4(1)) ^ 2) < (10) Then dd = 7

543:        tw4(0) = T1(0) : tw4(1) = T1(1)
            ' The tick end lies dd units along the normal to the line: with Ygol = 0 and a point
            ' at (100, 50), dd = 5 gives (100, 55).
            tw1(0) = p1 - (dd) * Math.Sin(Ygol) : tw1(1) = p2 + (dd) * Math.Cos(Ygol)
            T2(0) = tw1(0) : T2(1) = tw1(1)
            NewLine = ThisDrawing.ModelSpace.AddLine(T1, T2)
            ' A 5 unit horizontal shelf runs left from the tick end, to (95, 55) in that example.
            T1(0) = T2(0) - 5 : T1(1) = T2(1)
            NewLine = ThisDrawing.ModelSpace.AddLine(T1, T2)
897:        tw1(0) = tw1(0) - 5
            qText = ThisDrawing.ModelSpace.AddText(Ty, tw1, Koef_mas * 0.75)
        End While
        FileClose(nom)
        Sloi_Active(Names)
        Exit Sub
' On any error the file is closed, the remaining records are not drawn and Sloi_Active is not
' called.
metka:  FileClose(nom)
    End Sub

    Public Sub OpenProgec()
        Stroka = "_open "
        ThisDrawing.SendCommand(Stroka)
    End Sub
End Module
