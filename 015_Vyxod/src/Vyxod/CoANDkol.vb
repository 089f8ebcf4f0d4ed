' Builds a sewer well schedule in the active AutoCAD drawing from per-object well data files.
' cbopk runs first: it reads obekt.pro and merges the rows of every matching .kol file into the
' shared Tsbor table, counting them in n_nomkol. KanKol1234 then goes through those rows. For each
' well it finds a matching product in the КанКол.txt catalogue, works out ring and neck heights,
' and draws one text row per well, then a totals row, a frame and a header block. If dog.KOL
' exists, it also draws a rain-inlet table whose header comes from DogKol_r or DogKol_u, chosen by
' ru.
Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Namespace Vyxod
''' <summary>
''' Module fields hold the values of the well being drawn and the table column positions, and keep
''' them between wells and between calls.
''' </summary>
Module CoANDkol


    ''' <summary>
    ''' Product code of the current well, taken from the matched catalogue row.
    ''' </summary>
    Private st1
    ''' <summary>
    ''' Number of rows filled in Tsbor. cbopk sets it and KanKol1234 reads it, so cbopk must run
    ''' before KanKol1234.
    ''' </summary>
    Public n_nomkol As Integer
    ''' <summary>
    ''' hlot keeps the previous well's value until the catalogue lookup reassigns it, and it is used
    ''' before that point in KanKol1234.
    ''' </summary>
    Private Dia_kol, hlot, Hgorl, hrab1, HProf, Hperep, H_krac

    ''' <summary>
    ''' xxxxx is the right edge of the last drawn row and xx is the x of the first sum column; both
    ''' are reused to lay out the totals row and the frame.
    ''' </summary>
    Private xxxxx, yyyyy, xx

    ''' <summary>
    ''' Gives the COM document of the active drawing. Each access fetches it again, so the lines
    ''' drawn below always go to whichever drawing is current.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As AcadDocument
        Get
            Return acadApp.DocumentManager.MdiActiveDocument.GetAcadDocument()
        End Get
    End Property

    ''' <summary>
    ''' Collects the well rows of every object in obekt.pro whose name prefix matches Names into
    ''' Tsbor, with no duplicates. The ByVal Pk is overwritten from Names, so the caller's value is
    ''' never used or changed.
    ''' </summary>
    Public Sub cbopk(ByVal Pk As String)

        ' The old kan.kol is deleted before the error handler is armed, so a failure here does not
        ' go to m3.
        If Dir$(DirR & "kan.kol") <> "" Then Kill(DirR & "kan.kol")
        On Error GoTo m3

        Dim Nmk As Object, NmT As Object, Pki As String

        Dim i As Integer = 1
        Dim SS As Integer

        ' The prefix is two characters when the third character of Names is "-", otherwise three.
        ' For example, "AB-1" gives nam_SE "AB" and Pk "B", while "ABC1" gives "ABC" and "BC".
        If Mid$(Names, 3, 1) = "-" Then nam_SE = Mid$(Names, 1, 2)
        If Mid$(Names, 3, 1) <> "-" Then nam_SE = Mid$(Names, 1, 3)

        If Mid$(Names, 3, 1) = "-" Then Pk = Mid$(Names, 2, 1)
        If Mid$(Names, 3, 1) <> "-" Then Pk = Mid$(Names, 2, 2)

        FileOpen(1, DirR & "obekt.pro", OpenMode.Input)

        ' The object names are stored from index 1, and obekt_pro_kol ends as the count read.
        ' Entry k in the loop below matches the index used here.
        Do While Not EOF(1)
            obekt_pro(i) = LineInput(1)
            obekt_pro_kol = i
            i = i + 1
        Loop
        FileClose(1)

        n_nomkol = 0
        For k As Integer = 1 To i - 1
            Pki = obekt_pro(k)
            If Dir$(DirR & Pki & ".kol") = "" Then Continue For
            ' A name with "-" in position 3 is matched on its first two characters. Any other
            ' name, or a dash name whose two characters did not match, is compared on its first
            ' three characters.
            If Mid$(Pki, 3, 1) <> "-" Then GoTo 301
            If Mid$(Pki, 1, 2) = nam_SE Then GoTo 3302
301:
            If Mid$(Pki, 1, 3) <> nam_SE Then Continue For

3302:
            FileOpen(2, DirR & Pki & ".kol", OpenMode.Input)
            Do While Not EOF(2)
                ' d is declared again for every record. Only d(1) to d(11) are read from the file,
                ' with comma-separated input.
                Dim d(12) As String
                For SS = 1 To 11
                    Input(2, d(SS))
                Next
                ' Deduplication uses the first field, the well number: a record whose d(1) is
                ' already in column 1 of Tsbor is skipped. So the first file that lists a well
                ' wins.
                If n_nomkol = 0 Then GoTo 101
                For SS = 1 To n_nomkol
                    If Tsbor(SS, 1) = d(1) Then GoTo 2
                Next
101:
                n_nomkol = n_nomkol + 1
                Tsbor(n_nomkol, 1) = d(1)
                For SS = 2 To 12
                    Tsbor(n_nomkol, SS) = Val(d(SS))
                Next
2:
            Loop
            FileClose(2)
3:
        Next
        GoTo 991

m3:
        FileClose(1, 2)
        If Nmk = 0 Then GoTo 10
        nom = 1
10: n_nomkol = 0
        nom = 1
        If Dir$(DirR & "obekt.pro") = "" Then GoTo 991

        FileOpen(nom, DirR & "obekt.pro", OpenMode.Input)
        Do While Not EOF(nom)
            Pki = LineInput(nom)
            If Mid$(Pki, 1, 2) <> "K2" Then GoTo 1103
            NmT = 2
            If Dir$(DirR & Pki & ".dko") = "" Then GoTo 1103
            If Nmk = 0 Then Exit Do
            FileOpen(NmT, DirR & Pki & ".dko", OpenMode.Input)
            Do While Not EOF(NmT)
                For SS = 1 To 11
                    Input(NmT, Tt(SS))
                Next
                If n_nomkol = 0 Then GoTo 1101
                For SS = 1 To Nmk
                    ' In this path the well number is compared as a Single, and all 12 columns,
                    ' the number included, are taken from Tt.
                    If Tsbor(SS, 1) = CSng(Tt(1)) Then GoTo 1102
                Next
1101:
                n_nomkol = n_nomkol + 1
                For SS = 1 To 12
                    Tsbor(n_nomkol, SS) = CSng(Tt(SS))
                Next
1102:
            Loop
            FileClose(2)
1103:
        Loop
99:
        FileClose(nom)
        If Nmk = 0 Then GoTo 991
        nom = 1
991:

    End Sub


    ''' <summary>
    ''' Draws the well schedule from the rows in Tsbor, so cbopk must have filled them first. A Pk
    ''' of 2 adds the storm-sewer title. The text row coordinates are in units one tenth of the
    ''' model coordinates used for the frame lines.
    ''' </summary>
    Public Sub KanKol1234(ByVal Pk)

        Dim Pk1 As String, Ph As Single, Pn As Single, Pnn As Single, Phh As Single
        Dim Hp As String, Em As String
        Dim l As Integer, k1 As Integer, k2 As Integer, k3 As Integer, k4 As Integer, TTTrr As Integer, TTTR As Integer
        Dim PrCount(200, 32), count_Psh(20), count_Pgor(15), cont_price(6, 2) As Integer, Naim_price(4) As String
        Dim NO, otmetka, Kolodez, Xled As Single, Yled As Single, Ohon1(999, 20), nom1, on1, on2

        Dim nom_Lnow As Integer
        Dim op_k As String
        Dim op_kon As String
        Dim tw0
        Dim i As Integer, k As Integer
        Dim nomS3 As Integer
        Dim ii As Integer
        Dim jjj As Integer
        Dim sk, Sk2
        Dim kol_Ohon

        Dim Hgorl_T
        Dim Hgorl_Text As String
        Dim T1 As Integer, Tip_i As Integer, Price_C1 As Integer
        Dim SS As Integer, SS1 As Integer
        Dim Pt1, Pt2 As Integer
        Dim Pt3 As Integer
        Dim Pt4, Pt5, Pt6
        Dim Pt7 As Integer
        Dim Pndi
        Dim Pr1d1 As String, Sx As String

        nom_Lnow = 0
        op_k = "<КанКол>"
        op_kon = "</КанКол>"
        nom = 1
        ' The first line of КанКол.txt gives nnm. The nnm+1 lines after it are a header and are
        ' skipped.
        FileOpen(nom, Disk & "\san\BAS\" & ru & "\NormativTxt\КанКол.txt", OpenMode.Input)
        Dim nnm As Integer = LineInput(1)
        For l = 0 To nnm
            Stroka = LineInput(1)
        Next
        On Error GoTo 765
        nom1 = 1
        ' Each line starting with "___" opens a record of nnm+1 lines, stored in Ohon1 from row 2.
        ' Any read error, such as end of file inside a record, jumps to 765. There the file is
        ' closed and kol_Ohon becomes the last row filled.
        Do While Not EOF(1)
            Stroka = LineInput(1)
            If Mid(Stroka, 1, 3) <> "___" Then GoTo 764
            nom1 = 1 + nom1
            For l = 0 To nnm
                Ohon1(nom1, l) = LineInput(nom)
            Next
764:
        Loop
765:
        FileClose(1)
        On Error GoTo 0
        kol_Ohon = nom1


        ' With tw0 = -700, each text row starts at x = 70000. The frame later uses -1000 * tw0 =
        ' 700000, ten times that value.
        tw0 = -700
        jkonc = 6000
        tw1(0) = -100.0 * tw0
1:      tw1(1) = 35.3                         'Начальные точки рисования
        tw1(2) = 0
        sk = 3.0
        tw2(0) = -100.0 * tw0
        tw2(1) = 46
        tw2(2) = 0
        tw3(0) = 0
        tw3(1) = 0
        tw3(2) = 0
        Ph = 0 : Phh = 0

        For i = 1 To 20     ' количество Видов работ
            count_Psh(i) = 0
        Next


        Dim Scolodez_pr(16), Ssolodez(16) As Integer

        For SS = 0 To 16     'Обнуление массива Sbolodez
            Ssolodez(SS) = 0
        Next


        ' One pass per collected well. Each pass draws one row and adds the well's per-item counts
        ' in Scolodez_pr to the running totals in Ssolodez.
        For k = 1 To n_nomkol    'сумма количества изделий по видам работы

            For SS = 0 To 16     'Обнуление массива Sbolodez
                Scolodez_pr(SS) = 0
            Next

            Pk1 = Str$(Tsbor(k, 1))
            ii = Int(Tsbor(k, 2))         'Тип колодца
            jjj = Int(Tsbor(k, 3))        'Тип сооружения
            ' Depth in millimetres, from the difference of columns 4 and 6. For example, 102.5 -
            ' 100.0 gives 2500.
            HProf = Int((Tsbor(k, 4) - Tsbor(k, 6)) * 1000)
            k1 = Int(Tsbor(k, 5))
            k2 = Int(Tsbor(k, 6))
            k3 = Int(Tsbor(k, 7))         'Тип изделия
            k4 = Int(Tsbor(k, 8))         'Тип колодца
            Hperep = Int(Tsbor(k, 9))
            Stroka = Tsbor(k, 1) & "," & Str$(Tsbor(k, 2)) & "," & Str$(Tsbor(k, 3)) & "," & _
            Str$(Tsbor(k, 5) - Tsbor(k, 6)) & "," & Str$(Tsbor(k, 7)) & "," & Str$(Tsbor(k, 8)) & _
            "," & Str$(Tsbor(k, 9)) & "," & Str$(Tsbor(k, 11)) & "," & Str$(Tsbor(k, 10)) & _
            "," & Str$(Tsbor(k, 5))

            ' A missing well type (0) is treated as type 3. Type 5 adds 300 mm of depth and then
            ' forces both the minimum and the outlet value to 0.
            If k4 = 0 Then k4 = 3

            If ii < 1 Then ii = 1

            If k4 = 5 Then HProf = HProf + 300
            op_kon = CStr(k2)
            ' op_k becomes the largest of k1, k2 and k3, and PP the smallest. The string is
            ' compared with the integers as a number. For example, 200, 300 and 150 give op_k 300
            ' and PP 150.
            op_k = CStr(k1)
            If op_k < k2 Then op_k = k2
            If op_k < k3 Then op_k = k3

            Dim PP As Integer = k1

            If PP > k2 Then PP = k2
            If PP > k3 Then PP = k3
            If k4 = 1 Then PP = 0
            If k4 = 2 Then PP = 0
            If k4 = 5 Then op_kon = 0
            If k4 = 5 Then PP = 0
            ' When the outlet equals both the minimum and the maximum, the maximum is raised by
            ' 50. This keeps the catalogue key for op_k distinct.
            If op_kon = PP And op_k = op_kon Then op_k = op_k + 50


            ' Snaps the first estimate of ring height down to 2100, 1800, 1500 or 1200, or
            ' otherwise 900. For example, HProf 2500 with hlot 0 gives 2050, which snaps to 1800.
            Hgorl_T = HProf - hlot - 450
            If Hgorl_T < 2100 Then GoTo 701
            Hgorl_T = 2100 : GoTo 799
701:
            If Hgorl_T < 1800 Then GoTo 702
            Hgorl_T = 1800 : GoTo 799
702:
            If Hgorl_T < 1500 Then GoTo 703
            Hgorl_T = 1500 : GoTo 799
703:
            If Hgorl_T < 1200 Then GoTo 704
            Hgorl_T = 1200 : GoTo 799
704:
            Hgorl_T = 900

799:
            For SS = 1 To 10
                Ttr(SS) = 0
            Next
            SS = 0
            ' Both diameters are floored at 100. The catalogue match below then uses op_kon ± 40
            ' and op_k as keys.
            If PP < 100 Then PP = 100
            If op_k < 100 Then op_k = 100
10299:

            'Чтение из Ohon1 шифра изделия, типа колодца, диаметра трубы, Ну, высоты горловины, Нр 
            ' если кол-во цилиндров нужно поменять
            Pt6 = 0
            If Pt6 = 1 Then GoTo 9010

            Pt5 = op_kon - 40
            Pt4 = op_kon + 40

100:
            ' Takes the first catalogue row whose type, ring height, outlet range and maximum
            ' diameter all match, and copies it into Ttr. If no row matches, Ttr keeps the zeros
            ' set above. In that case the code is empty, Pn and Pnn are 0 and the diameter becomes
            ' 1000.
            For SS = 0 To kol_Ohon
                If k4 <> Ohon1(SS, 1) Then GoTo 8989
                If Hgorl_T <> Ohon1(SS, 2) Then GoTo 8989
                If Pt5 <> Ohon1(SS, 3) Then GoTo 8989
                If Pt4 <> Ohon1(SS, 4) Then GoTo 8989
                If op_k <> Ohon1(SS, 7) Then GoTo 8989

                Ttr(10) = Ohon1(SS, 1)
                Ttr(6) = Ohon1(SS, 2)
                Ttr(3) = Ohon1(SS, 3)
                Ttr(5) = Ohon1(SS, 4)
                Ttr(1) = Ohon1(SS, 5)
                Ttr(2) = Ohon1(SS, 6)
                Ttr(4) = Ohon1(SS, 7)
                Ttr(7) = Ohon1(SS, 8)
                Ttr(8) = Ohon1(SS, 9)
                Ttr(9) = Ohon1(SS, 10)

                Exit For

8989:
            Next
9010:

            st1 = Ttr(1)                                'Шифр изделия
            Dia_kol = Val(Ttr(2))
            hlot = Val(Ttr(7))
            Pn = Val(Ttr(8))
            Pnn = Val(Ttr(9))
            If Dia_kol < 1000 Then Dia_kol = 1000

            Pt1 = 0
            Pt2 = 0
            If jjj = 1 Then Hgorl = 350
            If jjj > 1 Then Hgorl = 450
            ' Working height is depth less lotok height and neck height: 350 for structure type 1,
            ' 450 for the others. It is cut to whole 900 mm rings. For example, 2500 - 100 - 350 =
            ' 2050 gives 1800, so Pt3 = 2 rings.
            hrab1 = Int(HProf - hlot - Hgorl)
            Hgorl_T = Int(hrab1 / 900) * 900

772:
            Pt3 = Hgorl_T / 900                                    'Количество беспрефорных колец
            ' Wells deeper than 3000 mm are forced to at least 1500 mm diameter.
            If HProf > 3000 And Dia_kol < 1500 Then Pt2 = 1
            If HProf > 3000 And Dia_kol < 1500 Then Dia_kol = 1500
            ' With rings present, the neck takes the remainder. In the example above, 2500 - 100 -
            ' 1800 gives 600. With no ring, the neck keeps its default, and the leftover height is
            ' counted in 70 mm units into entry 3.
            If Pt3 > 0 Then Hgorl = Int(HProf - hlot - Hgorl_T)                 'Высота горловины      
            If Pt3 = 0 And jjj = 1 Then Hgorl = 350
            If Pt3 = 0 And jjj > 1 Then Hgorl = 450

            Scolodez_pr(13) = Hgorl
            If Pt3 = 0 Then Hgorl_T = Int(HProf - hlot - Hgorl)
            If Pt3 = 0 Then Pt1 = Hgorl_T / 70
            Scolodez_pr(3) = Pt1
            ' Entries 0–2 flag the diameter class (1000, 1500 or any other), entries 4–6 hold the
            ' ring count for that class, and entries 7–9 flag the matching slab.
            If Dia_kol <> 1000 Then GoTo 21
            Scolodez_pr(0) = 1
            Scolodez_pr(4) = Pt3
            Scolodez_pr(7) = 1
            GoTo 29
21:
            If Dia_kol <> 1500 Then GoTo 22
            Scolodez_pr(1) = 1
            Scolodez_pr(5) = Pt3
            Scolodez_pr(8) = 1
            GoTo 29
22:
            Scolodez_pr(2) = 1
            Scolodez_pr(6) = Pt3
            Scolodez_pr(9) = 1

29:
            nom_Lnow = 0         'чтение из файла обрамления м.д. горловин
            op_k = "<Gorlovina>"
            op_kon = "</Gorlovina>" ' шифр конца обрамления
            nom = 1          ' обнуление указателя на массив в файл
            ' Gorlovina.xmlk is scanned line by line, not parsed as XML. A block is used only if
            ' the second line after <Gorlovina> holds <ВысотаГорловины> with a value from Hgorl to
            ' Hgorl + 50. Each later value is the text between the first ">" and "</". Any empty
            ' value drops that block, and scanning goes on.
            FileOpen(nom, Disk & "\san\BAS\" & ru & "\NormativXML\Gorlovina.xmlk", OpenMode.Input)
            Scolodez_pr(13) = 1
            Scolodez_pr(12) = 1
            Scolodez_pr(11) = 1
            Do While Not EOF(nom)
                Stroka = LineInput(nom)
                If InStr(Stroka, op_k) = 0 Then GoTo 1299
                Stroka = LineInput(nom)
                Stroka = LineInput(nom)
                ' nom1 is the first character after the opening tag and on1 is the start of the
                ' closing tag, so on1 - nom1 is the value length.
                nom1 = InStr(Stroka, ">") + 1
                on1 = InStr(Stroka, "</")
                If InStr(Stroka, "<ВысотаГорловины>") = 0 Then GoTo 1299
                Pt7 = Val(Mid$(Stroka, nom1, on1 - nom1))
                If Pt7 < Int(Hgorl) Then GoTo 1299
                If Pt7 > Int(Hgorl) + 50 Then GoTo 1299

                Ttr(10) = Mid$(Stroka, nom1, on1 - nom1)
                Scolodez_pr(13) = 1
                Ttr(10) = Mid$(Stroka, nom1, on1 - nom1) 'Форма горловины
                Stroka = LineInput(nom)
                nom1 = InStr(Stroka, ">") + 1
                on1 = InStr(Stroka, "</")
                If nom1 = on1 Then GoTo 1299
                Hgorl_Text = Mid$(Stroka, nom1, on1 - nom1)
                If jjj = 1 Then Scolodez_pr(13) = Hgorl_Text

                Stroka = LineInput(nom)
                nom1 = InStr(Stroka, ">") + 1
                on1 = InStr(Stroka, "</")
                If nom1 = on1 Then GoTo 1299
                Hgorl_Text = Mid$(Stroka, nom1, on1 - nom1)
                If jjj = 2 Then Scolodez_pr(13) = Hgorl_Text

                Stroka = LineInput(nom)
                nom1 = InStr(Stroka, ">") + 1
                on1 = InStr(Stroka, "</")
                If nom1 = on1 Then GoTo 1299
                Hgorl_Text = Mid$(Stroka, nom1, on1 - nom1)
                If jjj = 3 Then Scolodez_pr(13) = Hgorl_Text

                Stroka = LineInput(nom)
                nom1 = InStr(Stroka, ">") + 1
                on1 = InStr(Stroka, "</")
                If nom1 = on1 Then GoTo 1299
                Hgorl_Text = Mid$(Stroka, nom1, on1 - nom1)
                If jjj = 1 Then Scolodez_pr(11) = Hgorl_Text
                Stroka = LineInput(nom)
                nom1 = InStr(Stroka, ">") + 1
                on1 = InStr(Stroka, "</")
                If nom1 = on1 Then GoTo 1299
                Hgorl_Text = Mid$(Stroka, nom1, on1 - nom1)
                If jjj = 1 Then Scolodez_pr(11) = Hgorl_Text

                Stroka = LineInput(nom)
                nom1 = InStr(Stroka, ">") + 1
                on1 = InStr(Stroka, "</")
                If nom1 = on1 Then GoTo 1299
                Hgorl_Text = Mid$(Stroka, nom1, on1 - nom1)
                If jjj = 1 Then Scolodez_pr(11) = Hgorl_Text
                Stroka = LineInput(nom)
                nom1 = InStr(Stroka, ">") + 1
                on1 = InStr(Stroka, "</")
                If nom1 = on1 Then GoTo 1299
                Hgorl_Text = Mid$(Stroka, nom1, on1 - nom1)

                If jjj = 1 Then Scolodez_pr(11) = Hgorl_Text
                Stroka = LineInput(nom)
                nom1 = InStr(Stroka, ">") + 1
                on1 = InStr(Stroka, "</")
                If nom1 = on1 Then GoTo 1299
                Hgorl_Text = Mid$(Stroka, nom1, on1 - nom1)
                If jjj = 1 Then Scolodez_pr(11) = Hgorl_Text

                Stroka = LineInput(nom)
                nom1 = InStr(Stroka, ">") + 1
                on1 = InStr(Stroka, "</")
                If nom1 = on1 Then GoTo 1299
                Hgorl_Text = Mid$(Stroka, nom1, on1 - nom1)
                If jjj = 1 Then Scolodez_pr(11) = Hgorl_Text

                Stroka = LineInput(nom)
                nom1 = InStr(Stroka, ">") + 1
                on1 = InStr(Stroka, "</")
                If nom1 = on1 Then GoTo 1299
                Hgorl_Text = Mid$(Stroka, nom1, on1 - nom1)


                Stroka = LineInput(nom)
                nom1 = InStr(Stroka, ">") + 1
                on1 = InStr(Stroka, "</")
                If nom1 = on1 Then GoTo 1299
                Scolodez_pr(12) = Mid$(Stroka, nom1, on1 - nom1)
                Exit Do
1299:
            Loop
2299:
            FileClose(nom)
            ' Entries 13 and 12 are set here whatever the scan stored. Entry 13 becomes 1, and
            ' entry 12 is the number of 70 mm units in the neck above 250 mm. For example, a 600
            ' mm neck gives Int(350 / 70) = 5.
            Scolodez_pr(13) = 1
            Scolodez_pr(12) = Int((Hgorl - 150 - 100) / 70)
            If jjj = 1 Then Scolodez_pr(14) = 1
            If jjj > 1 Then Scolodez_pr(15) = 1

            ' The designation follows the ring height, with C1-04 as the default. A height of 1200
            ' matches no case and therefore stays C1-04.
            Pndi = "C1-04 "
            Pr1d1 = ""
            If Hgorl_T = 900 Then Pndi = "C1-01 "
            If Hgorl_T = 1500 Then Pndi = "C1-02 "
            If Hgorl_T = 1800 Then Pndi = "C1-03 "
            If Hgorl_T = 2100 Then Pndi = "C1-04 "
            ' Entry 16 counts whole 300 mm parts of the neck. For example, a 600 mm neck gives 2.
            Scolodez_pr(16) = Int(Hgorl / 300)
            If ii = 1 Then Pr1d1 = "нет "
            If ii = 2 Then Pr1d1 = "есть "
            Sx = "Сух "
            If ii = 2 Then Sx = "Мокр"
            HProf = Int(HProf)

            For SS = 0 To 16
                Ssolodez(SS) = Ssolodez(SS) + Scolodez_pr(SS)
            Next

            ' Columns are placed by fixed x steps after each value, so the widths here must match
            ' the header block inserted later.
            Stroka = Pk1 & " "
            symbol(tw1(0), tw1(1), sk, Stroka, Len(Stroka))
            tw1(0) = tw1(0) + 1.1

            Stroka = Sx & " "                             'влажность
            symbol(tw1(0), tw1(1), sk, Stroka, Len(Stroka))
            tw1(0) = tw1(0) + 1.1

            Stroka = st1                                'Шифр изделия
            symbol(tw1(0), tw1(1), sk, Stroka, Len(Stroka))
            tw1(0) = tw1(0) + 1.6

            Stroka = Str(HProf)
            symbol(tw1(0), tw1(1), sk, Stroka, Len(Stroka))

            tw1(0) = tw1(0) + 1.5                               'Отметка форматки 1 
            Stroka = Str(Dia_kol)
            symbol(tw1(0), tw1(1), sk, Stroka, Len(Stroka))

            tw1(0) = tw1(0) + 1.5                               'Отметка форматки 2
            Stroka = Str(hlot)
            symbol(tw1(0), tw1(1), sk, Stroka, Len(Stroka))

            tw1(0) = tw1(0) + 1.5
            Stroka = Str(Hperep)
            symbol(tw1(0), tw1(1), sk, Stroka, Len(Stroka))

            tw1(0) = tw1(0) + 1.5
            Stroka = Str(Hgorl_T)
            symbol(tw1(0), tw1(1), sk, Stroka, Len(Stroka))

            tw1(0) = tw1(0) + 1.5
            Stroka = Str(Hgorl)
            symbol(tw1(0), tw1(1), sk, Stroka, Len(Stroka))

            tw1(0) = tw1(0) + 1.5
            ' Remembers where the Pn column starts, so the totals row can put its sums under the
            ' Pn and Pnn columns.
            xx = tw1(0)

            Stroka = String.Format("{0:n2}", Pn)
            symbol(tw1(0), tw1(1), sk, Stroka, Len(Stroka))

            tw1(0) = tw1(0) + 1.5
            Stroka = String.Format("{0:n2}", Pnn)
            symbol(tw1(0), tw1(1), sk, Stroka, Len(Stroka))

            tw1(0) = tw1(0) + 1.5
            ' The 17 count columns are 0.84 wide. A zero is left blank, but its column space is
            ' still kept.
            For SS1 = 0 To 16
                Stroka = Str(Scolodez_pr(SS1))
                If Scolodez_pr(SS1) <> 0 Then symbol(tw1(0), tw1(1), sk, Stroka, Len(Stroka))
                tw1(0) = tw1(0) + 0.84
            Next

            Stroka = Pndi
            symbol(tw1(0), tw1(1), sk, Stroka, Len(Stroka))     'Обозначение
            tw1(0) = tw1(0) + 1.7

            Stroka = Pr1d1                                       'Признак закладных
            symbol(tw1(0), tw1(1), sk, Stroka, Len(Stroka))
            tw1(0) = tw1(0) + 1.5

            ' Only positive Pn and Pnn values go into the totals.
            If Pn > 0 Then Ph = Ph + Pn
            If Pnn > 0 Then Phh = Phh + Pnn

            ' Saves the row's right edge for the frame and moves down 0.8 for the next well.
            xxxxx = tw1(0)
            tw1(1) = tw1(1) - 0.8
            tw1(0) = -100.0 * tw0

789:
        Next

        tw1(1) = tw1(1) - 0.8
        tw1(0) = -100.0 * tw0

        Stroka = "Итого"
        ' The label sits at 66500, left of the 70000 where rows start.
        symbol(-95.0 * tw0, tw1(1), sk, Stroka, Len(Stroka))
        tw1(0) = xx

        Stroka = String.Format("{0:n2}", Ph)
        symbol(tw1(0), tw1(1), sk, Stroka, Len(Stroka))
        tw1(0) = tw1(0) + 1.5
        Stroka = String.Format("{0:n2}", Phh)
        symbol(tw1(0), tw1(1), sk, Stroka, Len(Stroka))

        tw1(0) = tw1(0) + 1.5
        For SS1 = 0 To 16
            Stroka = Str(Ssolodez(SS1))
            If Ssolodez(SS1) <> 0 Then symbol(tw1(0), tw1(1), sk, Stroka, Len(Stroka))
            tw1(0) = tw1(0) + 0.84
        Next

        Dim yy As Object = tw1(1) - 0.7
        tw1(0) = -1000 * tw0
        tw1(1) = 362
        tw2(0) = tw1(0)
        tw2(1) = yy * 10
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        tw1(0) = xxxxx * 10
        tw1(1) = tw2(1)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        tw2(0) = xxxxx * 10
        tw2(1) = 362
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        tw1(0) = -1000 * tw0
        tw1(1) = 362
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        tw1(0) = -1000 * tw0
        tw1(1) = yy * 10 + 11
        tw2(0) = xxxxx * 10
        tw2(1) = yy * 10 + 11
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

        tw1(0) = -1000 * tw0
        tw1(1) = 362
        Stroka = Disk & "\san\BAS\" & ru & "\ShapKanKol.dwg"
        ' Inserts the table header drawing at the frame's top-left corner as a one-by-one MInsert
        ' block.
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        If Pk <> 2 Then GoTo 999
        tw1(0) = -1219
        tw1(1) = 439
        Stroka = " Ливневая канализация"
        symbol(tw1(0), tw1(1), sk, Stroka, Len(Stroka))
999:
        FileClose(3)
        ' The rain-inlet table is optional. If dog.KOL does not exist, the procedure ends after
        ' the main schedule.
        If Dir$(DirR & "dog.KOL") = "" Then Exit Sub
        tw1(0) = -100.0 * tw0
        yy = yy - 5.0
        tw1(1) = yy
        Sk2 = 3
        FileOpen(Sk2, DirR & "dog.KOL", OpenMode.Input)
        ' Each record has 10 comma-separated fields and becomes a row 0.6 lower than the one
        ' before. HProf here is a height in metres: below 1.4 gives height text 1,04 and count 2,
        ' otherwise 1,55 and 4.
        Do While Not EOF(Sk2)
            tw1(1) = tw1(1) - 0.6

            Input(Sk2, Pk1)

            Input(Sk2, ii)
            Input(Sk2, jjj)
            Input(Sk2, HProf)
            Input(Sk2, k1)
            Input(Sk2, k2)
            Input(Sk2, k3)
            Input(Sk2, k4)
            Input(Sk2, Hperep)
            Input(Sk2, H_krac)
            Stroka = "Д-" & Pk1
            symbol(tw1(0) + 0.05, tw1(1), sk, Stroka, Len(Stroka))
            Stroka = String.Format("{0:n2}", H_krac)
            symbol(tw1(0) + 1.4, tw1(1), sk, Stroka, Len(Stroka))
            ' The third value is the top mark minus the height, drawn at offset +6, in the outlet
            ' sub-column of the header.
            Stroka = String.Format("{0:n2}", H_krac - HProf)
            symbol(tw1(0) + 6, tw1(1), sk, Stroka, Len(Stroka))
            Stroka = "1,55"
            If HProf < 1.4 Then Stroka = "1,04"
            symbol(tw1(0) + 8.5, tw1(1), sk, Stroka, Len(Stroka))
            Stroka = "057x20"
            symbol(tw1(0) + 11, tw1(1), sk, Stroka, Len(Stroka))
            Stroka = "2"
            symbol(tw1(0) + 16.5, tw1(1), sk, Stroka, Len(Stroka))
            Stroka = "4"
            If HProf < 1.4 Then Stroka = "2"
            symbol(tw1(0) + 19.5, tw1(1), sk, Stroka, Len(Stroka))

889:
        Loop
        FileClose(Sk2)

        ' The header is drawn at yy, above the first data row, because rows start 0.6 below it.
        ' Its width is 21, the last column edge.
        If ru = "rus" Then DogKol_r(-100.0 * tw0, yy, 21.0)
        If ru = "ukr" Then DogKol_u(-100.0 * tw0, yy, 21.0)


    End Sub

    ''' <summary>
    ''' Draws the Russian header of the rain-inlet table. Its band runs from Ys to Ys + 2, with the
    ''' two title lines above it. The parameter xxxxx is the table width and hides the module field
    ''' of the same name.
    ''' </summary>
    Public Sub DogKol_r(Xs, Ys, xxxxx)
        Dim Hb


        Hb = 3.0                                           'Размер текста

        symbol(Xs + 3.0, Ys + 3.15, Hb + 1.0, "Таблица привязки дождеприемных колодцев ", 32)
        symbol(Xs + 6.2, Ys + 2.45, Hb + 1.0, "сборник ТК-131-1.87 (ИЗМ)", 32)

        ' Top and bottom rules of the band. The x offsets after them are the column edges that the
        ' data rows in KanKol1234 line up with.
        Dim Yy1 = Ys
        mova2(Xs, Yy1)
        lina2(Xs + xxxxx, Yy1)

        Yy1 = Yy1 + 2.0
        mova2(Xs, Yy1)
        lina2(Xs + xxxxx, Yy1)

        mova2(Xs, Yy1)
        lina2(Xs, Ys)

        mova2(Xs + 1, Yy1)
        lina2(Xs + 1, Ys)

        mova2(Xs + 3.5, Yy1)
        lina2(Xs + 3.5, Ys)

        ' The short lines at +5.75 and +18, with the rules at Ys + 1.2, split the lotok and
        ' product columns into two sub-columns each under a shared caption.
        mova2(Xs + 5.75, Ys)
        lina2(Xs + 5.75, Ys + 1.2)

        mova2(Xs + 3.5, Ys + 1.2)
        lina2(Xs + 8.0, Ys + 1.2)

        mova2(Xs + 8, Yy1)
        lina2(Xs + 8, Ys)

        mova2(Xs + 10.5, Yy1)
        lina2(Xs + 10.5, Ys)

        mova2(Xs + 12.75, Yy1)
        lina2(Xs + 12.75, Ys)

        mova2(Xs + 15, Yy1)
        lina2(Xs + 15, Ys)

        mova2(Xs + 18, Ys)
        lina2(Xs + 18, Ys + 1.2)

        mova2(Xs + 15.0, Ys + 1.2)
        lina2(Xs + 21.0, Ys + 1.2)

        mova2(Xs + 21, Yy1)
        lina2(Xs + 21, Ys)

        ' Captions sit at fixed offsets inside each column, two or three text lines per cell.
        symbol(Xs + 0.3, Ys + 1.14, Hb, "N ", 9)
        symbol(Xs + 0.3, Ys + 0.6, Hb, "п/п", 9)
        symbol(Xs + 1.2, Ys + 1.14, Hb, "Отметка ", 9)
        symbol(Xs + 1.2, Ys + 0.6, Hb, "верха", 9)

        symbol(Xs + 3.75, Ys + 1.35, Hb, "Отметка лотка", 9)
        symbol(Xs + 3.75, Ys + 0.4, Hb, "вход", 9)

        symbol(Xs + 6.0, Ys + 0.4, Hb, "выход", 9)

        symbol(Xs + 8.25, Ys + 1.35, Hb, "Высота", 9)
        symbol(Xs + 8.25, Ys + 0.85, Hb, "колодца", 9)
        symbol(Xs + 8.25, Ys + 0.35, Hb, "   м", 9)

        symbol(Xs + 10.8, Ys + 1.14, Hb, "Сечение ", 9)
        symbol(Xs + 10.8, Ys + 0.6, Hb, "    м", 9)
        symbol(Xs + 13.0, Ys + 1.14, Hb, " Тип ", 9)
        symbol(Xs + 13.0, Ys + 0.6, Hb, "решетки", 9)
        symbol(Xs + 16.5, Ys + 1.35, Hb, "Тип изделия", 20)

        symbol(Xs + 15.3, Ys + 0.4, Hb, "584621ШО40", 20)
        symbol(Xs + 18.25, Ys + 0.4, Hb, "584621ШО41", 20)

    End Sub


    ''' <summary>
    ''' Draws the same header as DogKol_r with Ukrainian captions. The geometry is the same, so a
    ''' change to column edges must be made in both procedures.
    ''' </summary>
    Public Sub DogKol_u(Xs, Ys, xxxxx)
        Dim Hb


        Hb = 3.0                                           'Размер текста

        symbol(Xs + 3.0, Ys + 3.15, Hb + 1.0, "Таблиця прив'язки дощоприймальних колодязів ", 32)
        symbol(Xs + 6.2, Ys + 2.45, Hb + 1.0, "сбірник ТК-131-1.87 (ЗМ)", 32)

        Dim Yy1 = Ys
        mova2(Xs, Yy1)
        lina2(Xs + xxxxx, Yy1)

        Yy1 = Yy1 + 2.0
        mova2(Xs, Yy1)
        lina2(Xs + xxxxx, Yy1)

        mova2(Xs, Yy1)
        lina2(Xs, Ys)

        mova2(Xs + 1, Yy1)
        lina2(Xs + 1, Ys)

        mova2(Xs + 3.5, Yy1)
        lina2(Xs + 3.5, Ys)

        mova2(Xs + 5.75, Ys)
        lina2(Xs + 5.75, Ys + 1.2)

        mova2(Xs + 3.5, Ys + 1.2)
        lina2(Xs + 8.0, Ys + 1.2)

        mova2(Xs + 8, Yy1)
        lina2(Xs + 8, Ys)

        mova2(Xs + 10.5, Yy1)
        lina2(Xs + 10.5, Ys)

        mova2(Xs + 12.75, Yy1)
        lina2(Xs + 12.75, Ys)

        mova2(Xs + 15, Yy1)
        lina2(Xs + 15, Ys)

        mova2(Xs + 18, Ys)
        lina2(Xs + 18, Ys + 1.2)

        mova2(Xs + 15.0, Ys + 1.2)
        lina2(Xs + 21.0, Ys + 1.2)

        mova2(Xs + 21, Yy1)
        lina2(Xs + 21, Ys)

        ' The caption positions match DogKol_r, so the rows drawn in KanKol1234 line up under
        ' either language.
        symbol(Xs + 0.3, Ys + 1.14, Hb, "N ", 9)
        symbol(Xs + 0.3, Ys + 0.6, Hb, "п/п", 9)
        symbol(Xs + 1.2, Ys + 1.14, Hb, "Відмітка ", 9)
        symbol(Xs + 1.2, Ys + 0.6, Hb, "верху", 9)
        symbol(Xs + 3.75, Ys + 1.35, Hb, "Відмітка лотку", 9)
        symbol(Xs + 3.75, Ys + 0.4, Hb, "вході", 9)
        symbol(Xs + 6.0, Ys + 0.4, Hb, "виході", 9)
        symbol(Xs + 8.25, Ys + 1.35, Hb, "Висота", 9)
        symbol(Xs + 8.25, Ys + 0.85, Hb, "колодязя", 9)
        symbol(Xs + 8.25, Ys + 0.35, Hb, "   м", 9)

        symbol(Xs + 10.8, Ys + 1.14, Hb, "Переріз ", 9)
        symbol(Xs + 10.8, Ys + 0.6, Hb, "    м", 9)

        symbol(Xs + 13.0, Ys + 1.14, Hb, " Тип ", 9)
        symbol(Xs + 13.0, Ys + 0.6, Hb, " грат", 9)

        symbol(Xs + 16.5, Ys + 1.35, Hb, "Тип вибору", 20)
        symbol(Xs + 15.3, Ys + 0.4, Hb, "584621ШО40", 20)
        symbol(Xs + 18.25, Ys + 0.4, Hb, "584621ШО41", 20)

    End Sub


End Module
End Namespace
