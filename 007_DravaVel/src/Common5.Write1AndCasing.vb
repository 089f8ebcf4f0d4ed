' Writes the module's shared element data to an open file and draws a pipe casing on the plan.
' write1 writes scalar settings and per-element arrays, indexed 1 to Razmer, to file number nom in
' a fixed order, so anything reading the file must take the values in exactly that sequence.
' RisPlan_Fyt works on the open drawing using the shared points T1 and T2, the scale Koef_mas and
' the tables DLOK and Nse, and leaves its anchor and label points in dt3 and dt4.
Option Strict Off
Option Explicit On

Partial Module Common5
    ''' <summary>
    ''' Assumes file number nom is already open for output and every array holds at least Razmer
    ''' entries; PrintLine writes one value per line, so the line count grows with Razmer.
    ''' </summary>
    Public Sub write1()
        Dim i, i1, i2, col_strok As Integer
        col_strok = Razmer

        For i = 1 To col_strok
            Stroka = haim(i)
            PrintLine(nom, Stroka)
        Next i

        For i = 1 To Razmer
            PrintLine(nom, Xb(i))
        Next i

        For i = 1 To Razmer
            PrintLine(nom, Xhh(i))
        Next i

        For i = 1 To Razmer
            PrintLine(nom, zagl(i))
        Next i
        PrintLine(nom, Nz)
        PrintLine(nom, AX)
        PrintLine(nom, Kpr)
        PrintLine(nom, Koltp)
        PrintLine(nom, A)
        PrintLine(nom, B_minProf)
        PrintLine(nom, aa)
        PrintLine(nom, BB)
        For i = 1 To Razmer
            PrintLine(nom, HHT(i))
        Next i

        For i = 1 To Razmer
            PrintLine(nom, HAT(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, h(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, OHT(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, OKT(i))
        Next i
        ' Only element Nz has its length refreshed, as the straight distance between its two
        ' coordinate pairs; (0,0) to (3,4) gives 5. Other entries keep their earlier values.
        dl(Nz) = Math.Sqrt((KoordXc(Nz) - KoordX(Nz)) ^ 2 + (KoordY(Nz) - KoordYc(Nz)) ^ 2)
        For i = 1 To Razmer
            PrintLine(nom, dl(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, nt(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, Ykl(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, DLYS(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, Dog(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, DDA(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, ADL(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, PAB(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, Nse(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, Ho(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, No(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, IDOR(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, ICTEC(i))
        Next i
        For i = 1 To Razmer
            ' Names are written inside double quotes, unlike the other arrays.
            Stroka = """" & NOMKOL(i) & """"
            PrintLine(nom, Stroka)
        Next i
        For i = 1 To Razmer
            PrintLine(nom, NOMPG(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, G(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, IG(i))
        Next i

        For i = 1 To Razmer
            PrintLine(nom, IZAK(i))
        Next i

        For i = 1 To Razmer
            PrintLine(nom, ILOT(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, NOMCB(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, hgmin(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, NCEC(i))
        Next i

        ' The 10 by 16 table is written row by row, always 160 lines whatever Razmer is.
        For i1 = 1 To 10
            For i2 = 1 To 16
                PrintLine(nom, DLOK(i1, i2))
            Next i2
        Next i1

        PrintLine(nom, hgm)
        PrintLine(nom, hbm)

        For i = 1 To Razmer
            PrintLine(nom, OKT(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, KoordXc(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, KoordYc(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, KoordX(i))
        Next i
        For i = 1 To Razmer
            PrintLine(nom, KoordY(i))
        Next i

        For i = 1 To Razmer
            PrintLine(nom, Cka_Tryb(i))
        Next i

        For i = 1 To Razmer
            PrintLine(nom, Cka_H(i))
        Next i

        For i = 1 To Razmer
            PrintLine(nom, Cka_Hat(i))
        Next i

        For i = 1 To Razmer
            PrintLine(nom, Pere_Ot(i))
        Next i

    End Sub
    Public Sub RisPlan_Fyt(li1)
        'процедура рисования футляра новый вариант
        Dim Ygol1

        ' A temporary line from T1 to T2 is drawn only to read its angle and length; it is deleted
        ' once both are taken.
        Dim NewFyt As Object = ThisDrawing.ModelSpace.AddLine(T1, T2)
        Ygol = NewFyt.Angle
        ' определяем длину футляра на  прямой участке
        Ygol1 = Ygol
        ' Angles above pi are folded back by pi so the labels are not upside down; the anchor then
        ' moves to T2 so the casing still starts at the end its folded direction leaves from.
        If Ygol > 3.14159265358979 Then
            Ygol1 = Ygol - 3.14159265358979
            dt3(0) = T2(0)
            dt3(1) = T2(1)
        Else
            dt3(0) = T1(0)
            dt3(1) = T1(1)
        End If

        Dim dlina As Object = NewFyt.Length
        NewFyt.Delete()

        Dim koef As Double = 1
        ' определяем координаты текста лежачей характеристики
        dt4(0) = dt3(0) - 5 * koef * Koef_mas * Math.Sin(Ygol1)
        ' The label point sits 5 times Koef_mas off the anchor along the left-hand normal (-sin,
        ' cos); with angle 0 and Koef_mas 2 it is 10 above dt3.
        dt4(1) = dt3(1) + 5 * koef * Koef_mas * Math.Cos(Ygol1)
        ' выходим если футляр меньше 1см 
        If dlina < 0.01 Then Exit Sub
        ' формируем текст характеристики лежачей
        Dim Tt1 As Object = "Футляр L=" & String.Format("{0:n1}", dlina)
        ' The background block width grows with text length, one unit per 8 characters before
        ' scaling.
        dlsi = Len(Tt1) / 8
        If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(dt4, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol1)
        ' The length label is skipped when Names begins with T, though the background block above
        ' may still be placed.
        If Not Mid(Names, 1, 1) = "T" Then
            TextObj = ThisDrawing.ModelSpace.AddText(Tt1, dt4, koef * Koef_mas)
            TextObj.Rotate(dt4, Ygol1)
            TextObj.Lineweight = 60
        End If
        dt4(0) = dt3(0) - 3.5 * koef * Koef_mas * Math.Sin(Ygol1)
        dt4(1) = dt3(1) + 3.5 * koef * Koef_mas * Math.Cos(Ygol1)
        ' формируем текст характеристики лежачей вторая строка
        Tt1 = "%%C" & String.Format("{0:n0}", DLOK(Nse(li1), 9) * 1000)
        dlsi = Len(Tt1) / 8
        If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(dt4, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol1)
        TextObj = ThisDrawing.ModelSpace.AddText(Tt1, dt4, koef * Koef_mas)
        TextObj.Rotate(dt4, Ygol1)
        TextObj.Update()
        ' Lineweight follows Koef_mas: 1 gives 80, 2 gives 158, above 3 gives 200; any other value
        ' keeps the default.
        If Koef_mas = 1 Then TextObj.Lineweight = 80

        If Koef_mas = 2 Then TextObj.Lineweight = 158

        If Koef_mas > 3 Then TextObj.Lineweight = 200

        ' The casing block is stretched along X to the measured length and rotated to the folded
        ' angle from the anchor dt3.
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(dt3, "fyt", dlina, 2, 1, Ygol1)

    End Sub

End Module
