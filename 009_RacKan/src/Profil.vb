' Draws a longitudinal profile of a chain of stations into the active AutoCAD drawing's model
' space through the COM interop API: a dashed and a solid elevation line, outline lines per
' segment, vertical text labels, block inserts, elevation marks and a chain of distances. Each
' point i maps to X = PAB(i) * 10 and Y = (elevation + B_Prof1) * 10, with B_Prof1 recomputed in
' each routine from Верх_Табл and B_minProf. The routines share the point arrays, the scratch
' points tw1 to tw5, lineLi, Stroka and the first letter of names, which picks among the B, K, G
' and T variants of the bottom and top functions and of several drawing steps. Рисование_земли
' calls Чтение_OGraw before drawing and finishes with Рисование_otm_pri and then Привязка;
' Рисование_трубы calls Чтение_OGraw between its line pass and its KolodZ blocks. Read_cka and
' Write_Cka keep the four module arrays in one text file per value of names.
Imports System.Math
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Module Profil
    ''' <summary>
    ''' Read_cka fills indices 1 to 211 of these four arrays, in this declaration order, and leaves
    ''' element 0 as it is.
    ''' </summary>
    Public Otm_O(211) As Double
    Public Ot_Zemli(211) As Double
    Public Opora_O(211) As Double
    Public Ykl_Cka(211) As Double
    ''' <summary>
    ''' Untyped scratch value shared by the НизТрубы and ВерхТрубы variants except ВерхТрубыK; each
    ''' of them assigns it on every path before reading it, so a value left by one call is never
    ''' read by the next.
    ''' </summary>
    Private Diam
    ''' <summary>
    ''' Resolves the active MDI document on every access and returns its COM AcadDocument wrapper,
    ''' so all drawing goes to whichever document is active at the moment of each call.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As AcadDocument
        Get
            Return Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument)
        End Get
    End Property
    ''' <summary>
    ''' Loads the arrays from DirR &amp; names &amp; ".cKa" as 844 sequential values: 211 for Otm_O,
    ''' then Ot_Zemli, Opora_O and Ykl_Cka, each at indices 1 to 211. The order must match what
    ''' Write_Cka writes.
    ''' </summary>
    Public Sub Read_cka()
        ' FreeFile supplies a file number not currently in use, kept in the shared nom.
        nom = FreeFile()

        ' Dir returns an empty string when nothing matches, so a missing file leaves all four
        ' arrays unchanged and opens nothing.
        If Dir(DirR & names & ".cKa") = "" Then Exit Sub
        FileOpen(nom, DirR & names & ".cKa", OpenMode.Input)
        For a As Integer = 1 To 211
            Input(nom, Otm_O(a))
        Next
        For a As Integer = 1 To 211
            Input(nom, Ot_Zemli(a))
        Next
        For a As Integer = 1 To 211
            Input(nom, Opora_O(a))
        Next
        For a As Integer = 1 To 211
            Input(nom, Ykl_Cka(a))
        Next
        FileClose(nom)

    End Sub
    ''' <summary>
    ''' Saves the four arrays, 211 values each, through запR in the same order Read_cka reads them
    ''' back, so any change to the order or count must be made in both routines. OpenMode.Output
    ''' replaces an existing file of the same name.
    ''' </summary>
    Public Sub Write_Cka()
        nom = FreeFile()
        FileOpen(nom, DirR & names & ".cKa", OpenMode.Output)
        запR(Otm_O, 211)
        запR(Ot_Zemli, 211)
        запR(Opora_O, 211)
        запR(Ykl_Cka, 211)
        FileClose(nom)
    End Sub

    ''' <summary>
    ''' Draws the ground part of the profile in a fixed sequence: a hand-dashed line through HAT, a
    ''' heavy line through h, feet at codes 23 and 24 for G projects, verticals from the table line,
    ''' vertical labels and optional depth figures, blocks chosen by EckProf, circles and leaders at
    ''' Ho, and pit blocks between codes 160 and 161. Cm_x and Cm_y are only passed on to Привязка.
    ''' Ho(i) and Ygl_to(i) are overwritten for some points, so a second run starts from changed
    ''' data.
    ''' </summary>
    Public Sub Рисование_земли(ByVal Cm_x As Double, ByVal Cm_y As Double)

        Dim ang As Double
        Чтение_OGraw()
        Dim i, j As Integer
        Dim k As Double
        Dim Stroka5, Stroka2 As String
        Dim B_Prof1 As Double
        Dim s As Double
        Dim Ok2, d
        Dim radius As Double
        ' Chosen so that an elevation equal to B_minProf lands exactly on Y = Верх_Табл, the line
        ' the verticals start from. Example: Верх_Табл = 100 and B_minProf = 95 give B_Prof1 =
        ' -85, and an elevation of 97.5 maps to (97.5 - 85) * 10 = 125.
        B_Prof1 = Верх_Табл * 0.1 - B_minProf

        Dim line As IAcadLineType
        Dim flag As Boolean = False
        ' Compares linetype names without regard to case and stops at the first match, leaving
        ' flag True only when ACAD_ISO02W100 is loaded in the drawing.
        For Each line In ThisDrawing.Linetypes
            If StrComp(line.Name, "ACAD_ISO02W100", vbTextCompare) = 0 Then
                flag = True
                Exit For
            End If
        Next

        ' First pass: the HAT values, drawn as a dashed line built from separate line segments
        ' rather than through a linetype.
        tw1(0) = PAB(NaCris) * 10
        tw1(1) = (HAT(NaCris) + B_Prof1) * 10

        For i = NaCris + 1 To Konris
            tw2(0) = PAB(i) * 10
            tw2(1) = (HAT(i) + B_Prof1) * 10
            ' A segment with dl(i - 1) below 0.01 is not drawn, but its end still becomes the next
            ' start, so the dashed line jumps across it.
            If dl(i - 1) < 0.01 Then
                GoTo Continue1
            End If

            '********** линия земли **********************
            Dim dx, Ny, Ni As Double
            ' dx is the segment's drawn length and Ny the count of full 10-unit cycles; each cycle
            ' lays a 7-unit dash along the unit direction and then a 3-unit gap. Example: dx = 35
            ' gives Ny = 3 dashes covering 0–7, 10–17 and 20–27, leaving tw3 at 30. A segment
            ' shorter than 10 gets no cycle.
            dx = Sqrt((tw2(0) - tw1(0)) ^ 2 + (tw2(1) - tw1(1)) ^ 2)
            Ny = Int(dx / 10)
            tw3(0) = tw1(0)
            tw3(1) = tw1(1)
            For Ni = 1 To Ny
                tw4(0) = tw3(0) + 7 * (tw2(0) - tw1(0)) / dx
                tw4(1) = tw3(1) + 7 * (tw2(1) - tw1(1)) / dx
                lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                tw3(0) = tw4(0) + 3 * (tw2(0) - tw1(0)) / dx
                tw3(1) = tw4(1) + 3 * (tw2(1) - tw1(1)) / dx
            Next
            ' The remainder from tw3 to the segment end is drawn only when the end lies to the
            ' right of tw3 in X; in the example above this is the piece from 30 to 35.
            If tw2(0) > tw3(0) Then
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            End If
Continue1:
            tw1(0) = tw2(0)
            tw1(1) = tw2(1)
        Next i
        '*****************************************************************
        tw1(0) = PAB(NaCris) * 10
        ' Second pass: h as one solid line per segment at lineweight 0.40 mm; its skip threshold
        ' on dl is 0.001, lower than the 0.01 of the dashed pass.
        tw1(1) = (h(NaCris) + B_Prof1) * 10
        For i = NaCris + 1 To Konris
            tw2(0) = PAB(i) * 10
            tw2(1) = (h(i) + B_Prof1) * 10
            If dl(i - 1) < 0.001 Then
                GoTo Continue11
            End If
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040
Continue11:
            tw1(0) = tw2(0)
            tw1(1) = tw2(1)
        Next i
        '******************* подпятники ***************
        If Mid$(names, 1, 1) = "G" Then
            For i = NaCris + 1 To Konris
                ' Only for names beginning with "G": at codes 23 and 24 a heavy vertical runs from
                ' h down to OKT - 0.1, and a 2-unit horizontal foot centred on the station closes
                ' its lower end.
                If No(i) = 23 Or No(i) = 24 Then
                    tw2(0) = PAB(i) * 10
                    tw2(1) = (h(i) + B_Prof1) * 10
                    tw1(0) = tw2(0)
                    tw1(1) = (OKT(i) - 0.1 + B_Prof1) * 10
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040

                    tw2(0) = tw2(0) - 1
                    tw2(1) = tw1(1)
                    tw1(0) = tw2(0) + 2
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040

                End If
            Next i
        End If

        '***************** OGraw ************************************

        tw3(0) = 0 : tw3(1) = 0 : tw3(2) = 0
        tw1(0) = PAB(NaCris) * 10
        tw1(1) = (h(NaCris) + B_Prof1) * 10
        ' Reloads DirR from the registry under ZaldaTra / Startup, with an empty default,
        ' replacing the global value that Read_cka builds its path from.
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")

        Dim sk
        sk = 0
        ' Verticals start at the unscaled table line Y = Верх_Табл and end at h, or at Ho per the
        ' rule below; this loop includes point NaCris itself, unlike the segment loops above.
        tw1(1) = Верх_Табл
        For i = NaCris To Konris
            tw1(0) = PAB(i) * 10
            tw2(0) = PAB(i) * 10
            tw2(1) = (h(i) + B_Prof1) * 10

            ' The first point and point Nz always take the vertical up to h. Other points
            ' stop at Ho when Dog is at least 0.01 and Ho lies within 10 of h.
            If i = 1 Or i = Nz Then
            Else

                If Dog(i) < 0.01 Then GoTo Continue3
                If Abs(h(i) - Ho(i)) < 10 Then
                    tw2(1) = (Ho(i) + B_Prof1) * 10
                End If
            End If
Continue3:
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
        Next i

        ' All labels below are rotated a quarter turn so they read upward along the station.
        rotationAngle = PI / 2
        tw1(1) = Верх_Табл + 1
        ' Counter for the stacked leader heights in G projects; it keeps cycling across stations
        ' rather than restarting.
        Dim OKS = 1
        For i = NaCris To Konris
            tw1(0) = PAB(i) * 10
            tw3(0) = tw1(0)
            tw4(0) = tw1(0)
            Stroka = EckHaim(No(i))

            Stroka = haim(No(i))
            ' In Visual Basic a String compared with Nothing is equal when empty, so both an empty
            ' name and "Nol" become a single space.
            If Stroka = "Nol" Then Stroka = " "
            If Stroka = Nothing Then Stroka = " "
            '--------------
            If RTrim(Stroka) = RTrim("ОСЬ ТРАМВАЙНОГО ПУТИ") Then GoTo Continue4
            ' RTrim on both sides makes trailing spaces irrelevant here. For these two names a "T"
            ' mark goes at the HAT level and Ho(i) is set to HAT(i) + 0.2, which the Ho check and
            ' the circle later in this loop then use.
            If RTrim(Stroka) = RTrim("ОСЬ Ж/Д  ПУТИ") Then GoTo Continue4
            GoTo Continue5
Continue4:
            tw3(1) = (HAT(i) + B_Prof1) * 10
            tw3(0) = PAB(i) * 10 - 0.84
            qText = ThisDrawing.ModelSpace.AddText("T", tw3, 2)
            Ho(i) = HAT(i) + 0.2
Continue5:
            Stroka2 = " "
            If Mid$(Stroka, 1, 3) = "Nol" Then
                Stroka = " "
            End If
            ' Builds Stroka2, a short form of the name for the G leader text: it begins with a
            ' space, copies at most 19 characters, drops Chr(151) and stops at the first double
            ' space or past the end, where Mid returns an empty string. Example: "ABC  DEF" gives
            ' " ABC".
            For j = 1 To 19
                If Mid$(Stroka, j, 1) = Chr(151) Then ' тире --
                    Continue For
                End If
                If Mid$(Stroka, j, 2) = "  " Then Exit For
                If Mid$(Stroka, j, 1) = Nothing Then Exit For
                Stroka2 = Stroka2 & Mid$(Stroka, j, 1)
            Next
            '             ------ марка без букв ***************************************
            If NOMKOL(i) = "0" Then GoTo Continue6
            If NOMKOL(i) = " " Then GoTo Continue6
            Stroka = Stroka & "  " & NOMKOL(i)
Continue6:
            '***************** углы ********************************
            If Ygl_to(i) < 10 Then GoTo Continue7
            ' Ygl_to(i) is snapped in place: below 10 no angle is shown, from 10 to under 110 it
            ' becomes 90, from 110 to under 130 it becomes 120, anything larger becomes 135.
            ' Example: 115 becomes 120 and appends " 120%%d", which AutoCAD shows with a degree
            ' sign; Str supplies the leading space.
            If Ygl_to(i) < 110 Then Ygl_to(i) = 90 : GoTo E1
            If Ygl_to(i) < 130 Then Ygl_to(i) = 120 : GoTo E1
            Ygl_to(i) = 135
E1:
            If Ygl_to(i) = 0 Then GoTo Continue7
            Stroka = Stroka & Str(Int(Ygl_to(i) + 0.5)) & Chr(37) & Chr(37) & "d"

Continue7:
            ' The label insertion point moves 2.5 units left of the station before the vertical
            ' text is placed.
            tw1(0) = tw1(0) - 2.5

            ' Prints a depth label for points with No up to 40: |h + Ok2 - bottom|, where
            ' Ok2 = 0.2 only for "K" with IDOR = 1. Example: 120.50 over a bottom of 118.30 gives
            ' "2.20". "n2" uses the current culture's separators.
            If Podpic_glyb <> 0 Then
                ' Points with No above 40 get no depth figure. When names starts with none of B,
                ' K, G or T, s keeps the value from the previous point, or 0 on the first.
                If No(i) > 40 Then GoTo E4
                If Mid(names, 1, 1) = "B" Then s = НизТрубыB(i)
                If Mid(names, 1, 1) = "K" Then s = НизТрубыK(i)
                If Mid(names, 1, 1) = "G" Then s = НизТрубыG(i)
                If Mid(names, 1, 1) = "T" Then s = НизТрубыT(i)
                Ok2 = 0
                If Mid(names, 1, 1) <> "K" Then GoTo E7

                If IDOR(i) = 1 Then Ok2 = 0.2

E7:

                k = Abs(h(i) + Ok2 - s)
                Stroka5 = Format(k, "n2")
                tw2(0) = PAB(i) * 10
                ' The depth figure sits 5 units above the profile point at h and is rotated about
                ' its own insertion point.
                tw2(1) = (h(i) + B_Prof1) * 10 + 5
                qText = ThisDrawing.ModelSpace.AddText(Stroka5, tw2, 2)
                qText.Height = 2
                qText.Rotate(tw2, rotationAngle)

            End If
E4:

            For j = 1 To 20
                ' Only the first "." within the first 20 characters of the label becomes a space;
                ' the Mid statement changes Stroka in place.
                If Mid(Stroka, j, 1) = Chr(46) Then   ' .
                    Mid(Stroka, j, 1) = Chr(32)       ' пробел
                    Exit For
                End If
            Next

            ' The label is MText with a wrapping width of 80 units, rotated about tw1, so long
            ' names run upward along the station.
            MText = ThisDrawing.ModelSpace.AddMText(tw1, 80, Stroka)
            MText.Height = 2
            MText.Rotate(tw1, rotationAngle)
            tw2(0) = tw1(0)
            tw2(1) = Верх_Табл + 30




            Stroka = EckProf(No(i))
            ' "Nol" and any code beginning with "Kolod" jump straight to the end of the iteration,
            ' skipping the block, the circle and the leader for that point.
            If RTrim(Stroka) = "Nol" Or Mid(Stroka, 1, 5) = "Kolod" Then GoTo E3
            ' "KT" draws two verticals 0.5 units either side of the station from OKT up to 3 units
            ' below h, with weights 0.30 and 0.20 mm, then the name as MText and "в ковере" 4
            ' units under it, and skips the block insert.
            If Stroka = "KT" Then
                tw3(1) = (OKT(i) + B_Prof1) * 10
                tw4(1) = (h(i) + B_Prof1) * 10 - 3
                tw3(0) = PAB(i) * 10 - 0.5
                tw4(0) = tw3(0)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw4, tw3)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030
                tw3(0) = PAB(i) * 10 + 0.5
                tw4(0) = tw3(0)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw4, tw3)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020

                tw3(0) = PAB(i) * 10
                tw4(0) = tw3(0)
                tw3(1) = 130.5
                ' The name goes 25 units left of the station and 25 units above the upper end of
                ' the verticals.
                tw4(1) = tw4(1) + 25
                tw4(0) = tw4(0) - 25
                Stroka = haim(No(i))
                MText = ThisDrawing.ModelSpace.AddMText(tw4, 2, Stroka)
                tw4(1) = tw4(1) - 4

                qText = ThisDrawing.ModelSpace.AddText("в ковере", tw4, 2)

                GoTo SKIP111
            End If


            ' Every other non-empty code not in this list is taken as a drawing file under
            ' Disk\san\BAS\RUS and inserted at the station on the OKT level.
            tw3(1) = (OKT(i) + B_Prof1) * 10
            If Stroka = "" Then GoTo E5
            If Stroka = "Nol" Then GoTo E5
            If Stroka = "Opora" Then GoTo E5
            If Stroka = "KolodZ" Then GoTo E5

            If Stroka = "KompProf" Then GoTo E5
            If Stroka = "KCBp" Then GoTo E5
            If Stroka = "HO" Then GoTo E5
            If Stroka = "Zad" Then GoTo E5

            tw3(0) = PAB(i) * 10
            Stroka = Disk & "\san\BAS\RUS\" & Stroka

            ' One row and one column give a single insert, with X scale AX * 5 and Y scale 1.
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, Stroka, 1 * AX * 5, 1, 1, 0, 1, 1, 1, 1)
E5:

SKIP111:
            ' Points with Ho below 1 get no circle and no leader.
            If Ho(i) < 1 Then GoTo E3
            Stroka = haim(No(i))
            ' Unlike the earlier check, these comparisons use no RTrim, so the second name matches
            ' only with exactly its trailing spaces.
            If Stroka = "ОСЬ ТРАМВАЙНОГО ПУТИ" Then GoTo E6
            If Stroka = "ОСЬ Ж/Д  ПУТИ       " Then GoTo E6
            GoTo E66

E6:
            ' "Г.Р." is written 4 units right of the station and 7 units above HAT. In G projects
            ' the circle and leader are then skipped; in others they follow.
            tw3(1) = (HAT(i) + B_Prof1) * 10 + 7
            tw3(0) = PAB(i) * 10 + 4
            qText = ThisDrawing.ModelSpace.AddText("Г.Р.", tw3, 1.2)
            If Mid(names, 1, 1) = "G" Then GoTo E3
E66:
            ' Circle size: d = Dog(i) * 10, but not less than 2. The centre sits d / 2 above Ho,
            ' so the shape's lowest point rests on Ho. Example: Dog = 0.3 gives d = 3 and a centre
            ' 1.5 units above Ho.
            d = Dog(i) * 10
            If d < 2 Then d = 2
            Dim drov(2), center(2) As Double
            center(0) = PAB(i) * 10 : center(1) = (Ho(i) + B_Prof1) * 10 + d * 0.5 : center(2) = 0
            ang = Cka_H(i)
            If ang < 1 Then
                drov(0) = 0 : drov(1) = d * 0.5 : drov(2) = 0
                radius = 0.5
                Stroka = "Труб1"
                Dim Ellipse As IAcadEllipse
                ' AddEllipse takes the centre, the major-axis vector and the ratio of minor to
                ' major; here the major semi-axis is vertical and d / 2 long, and the 0.5 ratio
                ' makes the shape half as wide as tall. It is drawn only when Cka_H(i) is below 1.
                Ellipse = ThisDrawing.ModelSpace.AddEllipse(center, drov, radius)
                Ellipse.Lineweight = ACAD_LWEIGHT.acLnWt060
            End If
            If Mid(names, 1, 1) <> "G" Then GoTo E8

            ' The leader is drawn only for names beginning with "G" and only when Podpic_Внимание
            ' is not zero.
            If Podpic_Внимание = 0 Then GoTo E8
            tw4(0) = PAB(i) * 10 + 10
            ' Leader ends for successive points are stacked 40, 30, 20, 10 and 0 units above
            ' h as OKS cycles 1..5, so neighbouring labels do not overlap.
            tw4(1) = (h(i) + B_Prof1) * 10 + 50 - 10 * OKS
            OKS = OKS + 1
            If OKS > 5 Then OKS = 1
            tw4(2) = 0
            ' The leader starts at the top of the circle, d / 2 above its centre, then runs to tw4
            ' and horizontally to 40 units right of the station.
            center(1) = center(1) + d * 0.5
            lineLi = ThisDrawing.ModelSpace.AddLine(center, tw4)
            tw5(0) = PAB(i) * 10 + 40
            tw5(1) = tw4(1)
            tw4(2) = 0
            lineLi = ThisDrawing.ModelSpace.AddLine(tw4, tw5)
            tw4(1) = tw4(1) + 0.5

            Stroka = "Внимание!"
            ' When OKT is below Ho, "Внимание!" is written with " над газом " 3 units lower; when
            ' OKT is above Ho only " под газом " is written, at the upper position; when they are
            ' equal, " над газом " appears alone at the lower position.
            If OKT(i) < Ho(i) Then
                Text = ThisDrawing.ModelSpace.AddText(Stroka, tw4, 2)
            End If
            tw4(1) = tw4(1) - 3
            Stroka = Stroka2 & " над газом "
            If OKT(i) > Ho(i) Then tw4(1) = tw4(1) + 3
            If OKT(i) > Ho(i) Then Stroka = Stroka2 & " под газом "

            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw4, 2)
            center(1) = center(1) - d
E8:
            tw3(0) = center(0)
            tw2(0) = tw3(0)

E3:

        Next i

        ' No 160 opens a pit and 161 closes it. sk = 0 also means "no opening seen", so an opening
        ' at station 0 draws nothing. Pit width is the station distance * 10, and height is
        ' |h - OKT + 1| * 10.
        For i = NaCris To Konris
            If No(i) = 160 Then
                sk = PAB(i)
                center(0) = PAB(i) * 10
                center(1) = (h(i) + B_Prof1) * 10
            End If
            If No(i) = 161 Then
                ' sk and center are not cleared after a pit, so a later 161 with no new 160 reuses
                ' the last opening.
                If sk = 0 Then GoTo E9
                Stroka = Disk & "\san\BAS\RUS\kotlovan"
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(center, "kotlovan", (PAB(i) - sk) * 10, Abs(h(i) - OKT(i) + 1) * 10, 1, 0, 1, 1, 1, 1)
            End If
E9:
        Next i

        Рисование_otm_pri()
        Привязка(Cm_x, Cm_y)
    End Sub
    ''' <summary>
    ''' Draws the chain of distances on the line Y = Верх_Табл + 35: for each segment a horizontal
    ''' line between stations, a 45-degree tick at each end and dl(i - 1) formatted with two
    ''' decimals. Interior stations get two overlapping ticks, one from each neighbouring segment.
    ''' Cm_x and Cm_y are not read.
    ''' </summary>
    Public Sub Привязка(ByVal Cm_x As Double, ByVal Cm_y As Double)
        Dim B_Prof1 As Double
        B_Prof1 = Верх_Табл * 0.1 - B_minProf

        Dim XX1, XX2, XX3, YY0, YY1 As Double
        Dim HalfSegment As Double
        Dim it1, it As Integer

        '------------------------------------------------
        tw1(0) = PAB(it1) * 10 : tw1(1) = (h(it1) + B_Prof1) * 10 + 1
        YY0 = Верх_Табл + 35 : YY1 = YY0 + 1
        For it = NaCris + 1 To Konris
            XX2 = PAB(it) * 10
            ' An ADL value near zero is replaced by the drawn segment length, and every ADL is
            ' stored back as its absolute value, so these changes persist for later callers.
            If Abs(ADL(it)) < 0.1 Then
                ADL(it) = (PAB(it) - PAB(it - 1)) * 10
            End If
            ' XX3 sits 0.3 units left of the segment midpoint. Example: PAB 10 and 14 give XX1 =
            ' 100, XX2 = 140, HalfSegment = 19.7 and XX3 = 119.7.
            XX1 = PAB(it - 1) * 10 : HalfSegment = (PAB(it) - PAB(it - 1)) * 5 - 0.3
            XX3 = XX1 + HalfSegment
            tw1(0) = XX1 - 1.2 : tw1(1) = YY0 - 1.2
            tw2(0) = XX1 + 1.2 : tw2(1) = YY0 + 1.2
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000
            tw1(0) = XX1 : tw1(1) = YY0 : tw2(0) = XX2 : tw2(1) = YY0

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000
            tw1(0) = XX2 - 1.2 : tw1(1) = YY0 - 1.2
            tw2(0) = XX2 + 1.2 : tw2(1) = YY0 + 1.2

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000
            ADL(it) = Abs(ADL(it))
            Stroka = Format(dl(it - 1), "n2")

            ' When ADL * AX exceeds 1, the figure is written horizontally from 3 units left of
            ' XX3; otherwise it is turned upright 1 unit right of XX3.
            If ADL(it) * AX > 1 Then
                tw1(0) = XX3 - 3 : tw1(1) = YY1
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000
            Else
                tw1(0) = XX3 + 1 : tw1(1) = YY1


                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000
                qText.Rotate(tw1, PI / 2)

            End If
        Next it
        '--------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Draws outline lines for each segment between consecutive stations, sloping by Ykl(i - 1) *
    ''' dl(i - 1), then inserts KolodS1.dwg at every station whose EckProf code is KolodZ. For names
    ''' beginning with "K" OKT is the upper line and OKT minus DLOK column 1 the lower; for others
    ''' OKT is the centre with lines half of DLOK column 1 above and below, matching the ВерхТрубы
    ''' and НизТрубы variants.
    ''' </summary>
    Public Sub Рисование_трубы()
        Dim h_otm As Double
        Dim i As Integer
        Dim B_Prof1 As Double = Верх_Табл * 0.1 - B_minProf
        '----------------------   трубы   ----------------------------
        For i = NaCris + 1 To Konris
            ' Segments with dl below 0.001 are skipped entirely, including the second pair from
            ' DLOK column 9.
            If dl(i - 1) < 0.001 Then
                GoTo E20
            End If
            tw1(0) = PAB(i - 1) * 10
            tw2(0) = PAB(i) * 10

            tw1(1) = (OKT(i - 1) + B_Prof1) * 10
            If Mid(names, 1, 1) = "K" Then
                tw1(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 1) * 0.5 + B_Prof1) * 10
            End If
            ' The end elevation is the start plus slope times length. Example: OKT = 120.00, Ykl =
            ' -0.005 and dl = 40 give 119.80.
            tw2(1) = (OKT(i - 1) + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            If Mid(names, 1, 1) = "K" Then
                tw2(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 1) * 0.5 + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            End If
            If dl(i - 1) < 0.001 Then GoTo RP
            ' The thin centre line is drawn only for names not beginning with "K".
            If Mid(names, 1, 1) = "K" Then GoTo TR
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000
TR:

            tw2(0) = PAB(i) * 10
            ' Upper line at 0.40 mm: OKT + D / 2, or OKT itself for "K"; the next block draws the
            ' lower line at OKT - D / 2, or OKT - D for "K". Example: OKT = 120 and D = 0.5 give
            ' 120.25 and 119.75, or 120 and 119.5 for "K".
            tw1(1) = (OKT(i - 1) + DLOK(Nse(i - 1), 1) * 0.5 + B_Prof1) * 10
            If Mid(names, 1, 1) = "K" Then
                tw1(1) = (OKT(i - 1) + B_Prof1) * 10
            End If
            tw2(1) = (OKT(i - 1) + DLOK(Nse(i - 1), 1) * 0.5 + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            If Mid(names, 1, 1) = "K" Then
                tw2(1) = (OKT(i - 1) + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            End If

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040


            tw1(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 1) * 0.5 + B_Prof1) * 10
            If Mid(names, 1, 1) = "K" Then
                tw1(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 1) + B_Prof1) * 10
            End If
            tw2(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 1) * 0.5 + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            If Mid(names, 1, 1) = "K" Then
                tw2(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 1) + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            End If

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040
RP:
            ' A second pair of lines is drawn only when DLOK column 9 is at least 0.001; it is
            ' centred on the same axis as the first pair, half of column 9 above and below it.
            If DLOK(Nse(i - 1), 9) < 0.001 Then GoTo E20

            tw1(0) = PAB(i - 1) * 10
            tw2(0) = PAB(i) * 10

            tw1(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 9) * 0.5 + B_Prof1) * 10
            If Mid(names, 1, 1) = "K" Then
                tw1(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 9) * 0.5 - DLOK(Nse(i - 1), 1) * 0.5 + B_Prof1) * 10
            End If
            tw2(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 9) * 0.5 + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            If Mid(names, 1, 1) = "K" Then
                tw2(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 9) * 0.5 - DLOK(Nse(i - 1), 1) * 0.5 + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            End If
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040

            tw1(1) = (OKT(i - 1) + DLOK(Nse(i - 1), 9) * 0.5 + B_Prof1) * 10
            If Mid(names, 1, 1) = "K" Then
                tw1(1) = (OKT(i - 1) + DLOK(Nse(i - 1), 9) * 0.5 - DLOK(Nse(i - 1), 1) * 0.5 + B_Prof1) * 10
            End If
            tw2(1) = (OKT(i - 1) + DLOK(Nse(i - 1), 9) * 0.5 + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            If Mid(names, 1, 1) = "K" Then
                tw2(1) = (OKT(i - 1) + DLOK(Nse(i - 1), 9) * 0.5 - DLOK(Nse(i - 1), 1) * 0.5 + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            End If
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040
E20:
        Next i

        Чтение_OGraw()
        '------------------------------------------------
        For i = NaCris To Konris
            tw1(0) = PAB(i) * 10
            tw1(1) = (h(i) + B_Prof1) * 10
            ' KolodZ blocks run from h down to the pipe bottom, with X scale 0.3 * AX
            ' * 5.
            If EckProf(No(i)) <> "KolodZ" Then
                GoTo E10
            End If
            Stroka = Disk & "\san\BAS\блоки\KolodS1.dwg"
            ' НизТрубы returns 0 for an unmatched first letter of names, so the block height is
            ' then the absolute value of h itself.
            h_otm = Abs(h(i) - НизТрубы(i))
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 0.3 * AX * 5, h_otm, 1, 0, 1, 1, 1, 1)
E10:
        Next i
    End Sub

    ''' <summary>
    ''' Draws symmetric outlines per segment around the axis OKT(i - 1), all sloping by Ykl(i - 1) *
    ''' dl(i - 1), with row Nse(i - 1) of DLOK supplying the offsets; it then adds KolodZ blocks for
    ''' "Opor" codes and KolodZ blocks with elevation marks for KolodZ codes.
    ''' </summary>
    Public Sub Рисование_канала()
        Dim h_otm, Vozvish = 0
        Dim d As Double
        Dim B_Prof1 As Double
        Dim i, i_kml As Integer
        Dim x, d1

        B_Prof1 = Верх_Табл * 0.1 - B_minProf
        h_otm = 0
        For i = NaCris + 1 To Konris

            tw1(0) = PAB(i - 1) * 10
            tw2(0) = PAB(i) * 10
            Vozvish = DLOK(Nse(i - 1), 6) * 0.5 + DLOK(Nse(i - 1), 8)
            h_otm = OKT(i - 1)          ' ОТМЕТКА ОСИ НИЗА i-1-ой трубы
            tw1(1) = (h_otm + B_Prof1) * 10
            tw2(1) = (h_otm + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10       ' отметка начала i-ой трубы

            ' A segment with dl below 0.001 is skipped whole; the later checks repeat the same
            ' test.
            If dl(i - 1) < 0.001 Then GoTo Canal
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.LinetypeScale = 0.3
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000

            i_kml = Nse(i - 1)
            ' Offsets from the axis grow outward: half of DLOK column 6 at 0.20 mm, plus column 7
            ' at lineweight 0, plus column 8 at 0.40 mm, each above and below. Example: OKT = 100
            ' with columns 6, 7 and 8 of 2.0, 0.2 and 0.1 puts lines at 99 and 101, 98.8 and
            ' 101.2, 98.7 and 101.3.
            tw1(1) = (h_otm - DLOK(i_kml, 6) * 0.5 + B_Prof1) * 10
            tw2(1) = (h_otm - DLOK(i_kml, 6) * 0.5 + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            If dl(i - 1) < 0.001 Then GoTo Canal
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
            '****************************************
            tw1(1) = (h_otm + DLOK(i_kml, 6) * 0.5 + B_Prof1) * 10
            tw2(1) = (h_otm + DLOK(i_kml, 6) * 0.5 + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            If dl(i - 1) < 0.001 Then GoTo Canal
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
            '***********************************************************


            tw1(1) = (h_otm - DLOK(i_kml, 6) * 0.5 - DLOK(i_kml, 7) + B_Prof1) * 10
            tw2(1) = (h_otm - DLOK(i_kml, 6) * 0.5 - DLOK(i_kml, 7) + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            If dl(i - 1) < 0.001 Then GoTo Canal
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000
            '***********************************************************
            tw1(1) = (h_otm + DLOK(i_kml, 6) * 0.5 + DLOK(i_kml, 7) + B_Prof1) * 10
            tw2(1) = (h_otm + DLOK(i_kml, 6) * 0.5 + DLOK(i_kml, 7) + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            If dl(i - 1) < 0.001 Then GoTo Canal
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000
            '***********************************************************
            tw1(1) = (h_otm - DLOK(i_kml, 6) * 0.5 - DLOK(i_kml, 7) - DLOK(i_kml, 8) + B_Prof1) * 10
            tw2(1) = (h_otm - DLOK(i_kml, 6) * 0.5 - DLOK(i_kml, 7) - DLOK(i_kml, 8) + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            If dl(i - 1) < 0.001 Then GoTo Canal
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040
            '***********************************************************
            tw1(1) = (h_otm + DLOK(i_kml, 6) * 0.5 + DLOK(i_kml, 7) + DLOK(i_kml, 8) + B_Prof1) * 10
            tw2(1) = (h_otm + DLOK(i_kml, 6) * 0.5 + DLOK(i_kml, 7) + DLOK(i_kml, 8) + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            If dl(i - 1) < 0.001 Then GoTo Canal
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040
            '***********************************************************
            d = 0.8
            If OKT(i) < h(i) Then d = 2
            If DLOK(Nse(i), 1) < 0.25 Then d = 0.8

            tw1(1) = 79 - d - Cm_y : tw2(1) = tw1(1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040
            tw1(1) = 79 + d - Cm_y : tw2(1) = tw1(1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040
            tw1(1) = 79 - Cm_y : tw2(1) = tw1(1)
            ' Line at OKT minus DLOK column 5, drawn for every segment that got this far.
            tw1(1) = (h_otm - DLOK(Nse(i - 1), 5) + B_Prof1) * 10
            tw2(1) = (h_otm - DLOK(Nse(i - 1), 5) + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000

            ' When h is below OKT, only the line at DLOK column 5 is drawn, and the
            ' remaining inner lines are skipped.
            If h(i) < OKT(i) Then lineLi.LinetypeScale = 1.2
            If h(i) < OKT(i) Then GoTo Canal
            tw2(0) = PAB(i) * 10
            ' Three more thin lines at linetype scale 0.3: at OKT + column 1 - column 5, that
            ' level minus column 4, and OKT - column 5 - column 3.
            tw1(1) = (h_otm + DLOK(i_kml, 1) - DLOK(i_kml, 5) + B_Prof1) * 10
            tw2(1) = (h_otm + DLOK(i_kml, 1) - DLOK(i_kml, 5) + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000
            lineLi.LinetypeScale = 0.3

            tw2(0) = PAB(i) * 10
            tw1(1) = (h_otm + DLOK(Nse(i - 1), 1) - DLOK(Nse(i - 1), 5) - DLOK(Nse(i - 1), 4) + B_Prof1) * 10
            tw2(1) = (h_otm + DLOK(Nse(i - 1), 1) - DLOK(Nse(i - 1), 5) - DLOK(Nse(i - 1), 4) + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.LinetypeScale = 0.3
            tw1(1) = (h_otm - DLOK(Nse(i - 1), 5) - DLOK(Nse(i - 1), 3) + B_Prof1) * 10
            tw2(1) = (h_otm - DLOK(Nse(i - 1), 5) - DLOK(Nse(i - 1), 3) + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000
            lineLi.LinetypeScale = 0.3

            ' The lower line of this pair lies a further DLOK column 11 below the outer 0.40 mm
            ' lower line.
            tw1(1) = (h_otm - DLOK(i_kml, 6) * 0.5 - DLOK(Nse(i - 1), 7) - DLOK(Nse(i - 1), 8) - DLOK(Nse(i - 1), 11) + B_Prof1) * 10
            tw2(1) = (h_otm - DLOK(i_kml, 6) * 0.5 - DLOK(Nse(i - 1), 7) - DLOK(Nse(i - 1), 8) + Ykl(i - 1) * dl(i - 1) - DLOK(Nse(i - 1), 11) + B_Prof1) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000
            lineLi.LinetypeScale = 0.3

            tw1(1) = (h_otm + DLOK(i_kml, 6) * 0.5 + DLOK(Nse(i - 1), 7) + DLOK(Nse(i - 1), 8) + B_Prof1) * 10
            tw2(1) = (h_otm + DLOK(i_kml, 6) * 0.5 + DLOK(Nse(i - 1), 7) + DLOK(Nse(i - 1), 8) + Ykl(i - 1) * dl(i - 1) + B_Prof1) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000
            lineLi.LinetypeScale = 0.3
Canal:
        Next i


        '------------------------------------------------
        For i = NaCris To Konris
            Stroka = EckProf(No(i))
            x = НизТрубыT(i)
            tw1(0) = PAB(i) * 10
            tw1(1) = (h(i) + B_Prof1) * 10
            ' Only codes starting with "Opor" qualify. The block is added only when h
            ' lies below the T bottom minus 0.1, and it uses НизТрубыT whatever the first letter
            ' of names is.
            If Mid(Stroka, 1, 4) <> "Opor" Then
                GoTo E8
            End If
            x = НизТрубыT(i) - 0.1
            tw1(1) = (x + B_Prof1) * 10
            If h(i) - x < 0 Then
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "KolodZ", 0.12 * AX * 5, Abs(h(i) - x), 1, 0, 1, 1, 1, 1)
            End If
E8:
        Next i
        '------------------------------------------------
        For i = NaCris To Konris
            Stroka = EckProf(No(i))
            x = НизТрубыT(i)
            tw1(0) = PAB(i) * 10
            tw1(1) = (h(i) + B_Prof1) * 10
            If Stroka <> "KolodZ" Then
                GoTo E7
            End If
            ' For KolodZ points with h at or above x, the block height d1 is |h - x| + 0.5 but at
            ' least 2.6. Example: h = 120 and x = 118.5 give 2.0, so d1 = 2.6 and the mark reads
            ' 117.40; x = 116 gives d1 = 4.5 and 115.50.
            d1 = 2.6
            If h(i) < x Then GoTo E6
            If Abs(h(i) - x) + 0.5 > d1 Then
                d1 = Abs(h(i) - x) + 0.5
            End If
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "KolodZ", 0.6 * AX * 5, d1, 1, 0, 1, 1, 1, 1)
            GoTo E61
' When h is below x, the block is rotated by PI with height x - h. d1 becomes
' negative, so the mark lands on x and reads x.
E6:
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "KolodZ", 0.3 * AX * 5, x - h(i), 1, PI, 1, 1, 1, 1)
            d1 = -x + h(i)
E61:
            tw1(0) = PAB(i) * 10
            ' The elevation mark sits d1 below h: an 11-unit line, a V opening upward whose tip is
            ' 5 units along it, a 4-unit stem and an 11-unit shelf on top carrying the value h -
            ' d1.
            tw1(1) = (h(i) + B_Prof1) * 10 - d1 * 10
            tw2(0) = tw1(0) + 11
            tw2(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030
            tw2(0) = tw2(0) - 6

            tw1(0) = tw2(0) - 3
            tw1(1) = tw2(1) + 2
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030

            tw1(0) = tw2(0) + 3
            tw1(1) = tw2(1) + 2
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030

            tw1(0) = tw2(0)
            tw1(1) = tw2(1) + 4
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030

            tw2(0) = tw1(0) + 11
            tw2(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt030

            tw1(1) = tw1(1) + 1
            tw1(0) = tw1(0) + 3
            Stroka = Format(h(i) - d1, "n2")

            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)

E7:
        Next i

    End Sub

    ''' <summary>
    ''' Bottom level at station ii for G: OKT(ii) less half a DLOK column 1 value. Station 1 uses
    ''' row Nse(1), station Nz uses Nse(Nz - 1), and any other station the larger of rows Nse(ii)
    ''' and Nse(ii - 1). Example: rows giving 0.3 and 0.5 with OKT = 110 yield 109.75. When OKT is
    ''' -100 or lower the function returns 0.
    ''' </summary>
    Public Function НизТрубыG(ByVal ii As Object) As Double
        ' ii is passed by value, so mapping 0 to 1 does not change the caller's variable.
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1)
            If DLOK(Nse(ii), 1) < DLOK(Nse(ii - 1), 1) Then
                Diam = DLOK(Nse(ii - 1), 1)
            End If
        End If
        If OKT(ii) > -100 Then НизТрубыG = OKT(ii) - Diam * 0.5
    End Function
    ''' <summary>
    ''' Same diameter choice as НизТрубыG, but the bottom is OKT minus the whole value, and the
    ''' guard is OKT above 0: OKT of 0 or less returns 0.
    ''' </summary>
    Public Function НизТрубыK(ByVal Itr As Integer) As Double
        If Itr = 0 Then Itr = 1
        If Itr = 1 Then Diam = DLOK(Nse(Itr), 1)
        If Itr = Nz Then Diam = DLOK(Nse(Itr - 1), 1)
        If Itr <> 1 And Itr <> Nz Then
            Diam = DLOK(Nse(Itr), 1)
            If DLOK(Nse(Itr), 1) < DLOK(Nse(Itr - 1), 1) Then
                Diam = DLOK(Nse(Itr - 1), 1)
            End If
        End If
        If OKT(Itr) > 0 Then НизТрубыK = OKT(Itr) - Diam
    End Function
    ''' <summary>
    ''' Same rule and result as НизТрубыG: OKT less half the larger adjacent DLOK column 1 value, or
    ''' 0 when OKT is -100 or lower.
    ''' </summary>
    Function НизТрубыB(ByVal ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1)
            If DLOK(Nse(ii), 1) < DLOK(Nse(ii - 1), 1) Then
                Diam = DLOK(Nse(ii - 1), 1)
            End If
        End If
        If OKT(ii) > -100 Then НизТрубыB = OKT(ii) - Diam * 0.5
    End Function
    ''' <summary>
    ''' Uses DLOK column 5 instead of column 1 and subtracts the whole value from OKT, with the same
    ''' station rules and the same -100 guard. Рисование_канала calls it for every project letter.
    ''' </summary>
    Function НизТрубыT(ByVal ii) As Double

        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 5)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 5)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 5)
            If DLOK(Nse(ii), 5) < DLOK(Nse(ii - 1), 5) Then
                Diam = DLOK(Nse(ii - 1), 5)
            End If
        End If
        If OKT(ii) > -100 Then НизТрубыT = OKT(ii) - Diam
    End Function

    ''' <summary>
    ''' Picks the bottom function by the first letter of names; any other letter, or an empty names,
    ''' leaves the result 0.
    ''' </summary>
    Public Function НизТрубы(ByVal i As Object) As Double
        If Mid$(names, 1, 1) = "K" Then НизТрубы = НизТрубыK(i)
        If Mid$(names, 1, 1) = "B" Then НизТрубы = НизТрубыB(i)
        If Mid$(names, 1, 1) = "T" Then НизТрубы = НизТрубыT(i)
        If Mid$(names, 1, 1) = "G" Then НизТрубы = НизТрубыG(i)
    End Function


    ''' <summary>
    ''' Same dispatch for the top level; an unmatched letter returns 0.
    ''' </summary>
    Public Function ВерхТрубы(ByVal i As Object) As Double
        If Mid$(names, 1, 1) = "K" Then ВерхТрубы = ВерхТрубыK(i)
        If Mid$(names, 1, 1) = "B" Then ВерхТрубы = ВерхТрубыB(i)
        If Mid$(names, 1, 1) = "T" Then ВерхТрубы = ВерхТрубыT(i)
        If Mid$(names, 1, 1) = "G" Then ВерхТрубы = ВерхТрубыG(i)
    End Function
    ''' <summary>
    ''' OKT plus half the larger adjacent DLOK column 1 value, mirroring НизТрубыG, or 0 when OKT is
    ''' -100 or lower.
    ''' </summary>
    Public Function ВерхТрубыG(ByVal ii As Object) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1)
            If DLOK(Nse(ii), 1) < DLOK(Nse(ii - 1), 1) Then
                Diam = DLOK(Nse(ii - 1), 1)
            End If
        End If
        If OKT(ii) > -100 Then ВерхТрубыG = OKT(ii) + Diam * 0.5
    End Function
    ''' <summary>
    ''' For "K" the top is OKT itself, with no station adjustment and no guard, consistent with
    ''' Рисование_трубы drawing the upper "K" line at OKT.
    ''' </summary>
    Public Function ВерхТрубыK(ByVal Itr As Object) As Double
        ВерхТрубыK = OKT(Itr)
    End Function
    Function ВерхТрубыB(ByVal ii As Object) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1)
            If DLOK(Nse(ii), 1) < DLOK(Nse(ii - 1), 1) Then
                Diam = DLOK(Nse(ii - 1), 1)
            End If
        End If
        If OKT(ii) > -100 Then ВерхТрубыB = OKT(ii) + Diam * 0.5
    End Function
    ''' <summary>
    ''' The height added to OKT is DLOK column 1 minus columns 5 and 4 of a row, taking the larger
    ''' of the two adjacent rows at interior stations. Example: 2.0 - 0.3 - 0.2 = 1.5 puts the top
    ''' for OKT = 100 at 101.5.
    ''' </summary>
    Function ВерхТрубыT(ByVal ii As Object) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1) - DLOK(Nse(ii), 5) - DLOK(Nse(ii), 4)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1) - DLOK(Nse(ii - 1), 5) - DLOK(Nse(ii - 1), 4)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1) - DLOK(Nse(ii), 5) - DLOK(Nse(ii), 4)
            If DLOK(Nse(ii), 1) - DLOK(Nse(ii), 5) - DLOK(Nse(ii), 4) _
            < DLOK(Nse(ii - 1), 1) - DLOK(Nse(ii - 1), 5) - DLOK(Nse(ii - 1), 4) Then

                Diam = DLOK(Nse(ii - 1), 1) - DLOK(Nse(ii - 1), 5) - DLOK(Nse(ii - 1), 4)

            End If
        End If

        If OKT(ii) > -100 Then ВерхТрубыT = OKT(ii) + Diam
    End Function

    ''' <summary>
    ''' Draws an elevation mark with two text lines at every station from 1 to Nz whose Dog is at
    ''' least 0.001; unlike the other routines it covers all stations, not just NaCris to Konris.
    ''' </summary>
    Public Sub Рисование_otm_pri()
        Dim B_Prof1, d1 As Double


        Dim WT1 As Double

        B_Prof1 = Верх_Табл * 0.1 - B_minProf

        Dim i As Integer


        For i = 1 To Nz
            If Dog(i) < 0.001 Then GoTo E1
            d1 = Dog(i)
            If d1 < 0.001 Then GoTo E1
            ' When Ho lies at or below the bottom from НизТрубы, the mark is placed at Ho + Dog
            ' and hangs downward; otherwise it stands at Ho and rises upward. Both forms print Ho,
            ' not the mark level.
            If Ho(i) > НизТрубы(i) Then GoTo E2

            WT1 = Ho(i) + Dog(i)
            tw1(0) = PAB(i) * 10 : tw1(1) = (B_Prof1 + WT1) * 10
            tw2(0) = tw1(0) + 11 : tw2(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)

            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000
            tw2(0) = tw2(0) - 6
            ' Downward form: a V from the point 5 units along the line, opening 3 units down, a
            ' 3-unit stem and an 11-unit shelf at its lower end; text starts 2 units right and 1
            ' unit above that shelf.
            tw1(0) = tw2(0) - 2 : tw1(1) = tw2(1) - 3
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)

            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000
            tw1(0) = tw2(0) + 2 : tw1(1) = tw2(1) - 3
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)

            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000
            tw1(0) = tw2(0) : tw1(1) = tw2(1) - 3
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)

            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000
            tw2(0) = tw1(0) + 11 : tw2(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)

            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000
            tw1(1) = tw1(1) + 1 : tw1(0) = tw1(0) + 2
            Stroka = Format(Ho(i), "n2")
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)

            tw1(1) = tw1(1) - 3.5
            ' The second line is the diameter sign followed by Dog in thousandths; the added
            ' 0.0001 keeps a value stored just under the exact figure from truncating one lower.
            ' Example: Dog = 0.22 gives " %%C 220".
            Stroka = " " & Chr(37) & Chr(37) & "C" & Str(Int((Dog(i) + 0.0001) * 1000))
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)

            GoTo E1
E2:
            ' Upward form, as in the KolodZ marks: the V opens 3 units up, the stem and shelf sit
            ' 4 units up, and the same two texts are placed relative to that shelf.
            WT1 = Ho(i)
            tw1(0) = PAB(i) * 10 : tw1(1) = (B_Prof1 + WT1) * 10
            tw2(0) = tw1(0) + 11 : tw2(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)

            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000
            tw2(0) = tw2(0) - 6
            tw1(0) = tw2(0) - 2 : tw1(1) = tw2(1) + 3
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)

            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000
            tw1(0) = tw2(0) + 2 : tw1(1) = tw2(1) + 3
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)

            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000

            tw1(0) = tw2(0) : tw1(1) = tw2(1) + 4
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)

            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000

            tw2(0) = tw1(0) + 11 : tw2(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)

            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt000
            tw1(1) = tw1(1) + 1 : tw1(0) = tw1(0) + 2
            Stroka = Format(Ho(i), "n2")
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)

            tw1(1) = tw1(1) - 3.5
            Stroka = " " & Chr(37) & Chr(37) & "C" & Str(Int((Dog(i) + 0.0001) * 1000))
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
E1:
        Next i

    End Sub

End Module
