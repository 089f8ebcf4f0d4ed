''' <summary>
''' Holds the program's shared state as public module-level fields and constants, and fills part of
''' that state from a per-code settings file. Most arrays have upper bound 211, so entries are
''' addressed by an integer code from 0 to 211. Чтение_OGraw scans the OGRAW file as plain text,
''' line by line. For each block it writes label, sketch, name, note, flag and depth values into the
''' arrays at the block's code. Besides these shared arrays, it reuses the module fields Stroka and
''' nom as scratch state.
''' </summary>
Module dybl

    ''' <summary>
    ''' In VB.NET one As clause types every name listed before it, so all seven names before "As
    ''' Double" are Double and the three after it are Integer.
    ''' </summary>
    Public AXr, Ar, Br, AAr, BBr, hgmr, hbmr As Double, Nzr, Kprr, Koltpr As Integer
    Public lineObj, frGeoPod As Object, nam_SE As String, frmnam_SE0 As Object, met_surf As String, frmLinex, frmVyborPov1, frmNachRab, frmPicet, frmZapzon, FrmGeo, Frm, frmACAD1, frmPodpr, frCysh, frmKorlin As Object
    Public Otm_min, Otm_max As Double
    ''' <summary>
    ''' Carriage return followed by line feed, for building multi-line strings.
    ''' </summary>
    Public Const BkPs As String = Chr(13) & Chr(10)
    Public Const St_Block As String = "AcDbBlockReference", St_Line As String = "AcDbLine", St_Circle As String = "AcDbCircle", St_Ellipse As String = "AcDbEllipse", St_Point As String = "AcDbPoint"
    Public Const St_Polyline As String = "AcDbPolyline", St_2dPolyline As String = "AcDb2dPolyline", St_3dPolyline As String = "AcDb3dPolyline"
    Public St_Text, AcCiv As String, angel1 As Double, N_To As Integer, Priv_dob, D_RACKA_min, D_RACKA_max As Double
    Public VidAcad As String, Podpic_glyb, Podpic_poloch, Podpic_Priv As Integer, El As Object, Red_Priv, Gri_Priv As Integer, AX_Z, Posl_To As Double
    Public Верт_уз, Razph As Double, Pereckl_prof As Integer, DirRdd, Deistvo, Ben_Menedge As String, N_se, Met_Razm, Kam_Kol As Integer, Ms_Acad As String, ixb As Integer
    Public Prompt As String, Ms_mas As String, X_s As Double, Y_s As Double
    Public DelTime As Object, stAppName, Name_plan, iseti, Stroka As String, st0 As Long, Dob_y, Dob_X, ygol1, ygol2, rad, r1, yyy As Double, Ygol As Double, RecNo As Integer
    Public Rec As Integer, scalefactor As Double, rotationAngle As Double, imageName As String, x1 As Double, y1 As Double, Z As Double, Z1 As Double, PrSeti As Integer, xmlString As String
    Public indKOD As Integer, SelObj As Long, Nnn As Long
    Public SelObjP As Long, CO_SelObj_end As Long, CO_SelObj As Long, Det_SelObj_end As Long, Det_SelObj As Long, Prof_SelObj As Long, SbodPlan_SelObj_End As Long
    Public Razm_SelObj_End As Long, Razm_SelObj As Long, Plan_SelObj_End As Long, Plan_SelObj As Long, SbodPlan_SelObj As Long, Prof_SelObj_End As Long
    Public T1, T2, T3, T4, T5 As Object, N_tryb_co, Met_FoRmCo As Object, PriznCO As Integer, Met_DBK As Object
    Public N_co, Nom_str_kol, Kolich_Vkol, Ris_Te As Integer, Ramka_H As Double, Zap As Boolean, Npos, Met_kor As Integer
    Public Bv, Kv, Gpv, Gnv, Tpv, Tnv, Komp_St As String, H_srift, Raz_ruv, l_line, ReestrV As Integer
    Public H_Black, H_Red As Double, N_NewMBlock As Integer, Koef_mas As Double
    Public Const deltaXY As Double = 1.0E-12
    Public Iw, Nomm1 As Integer, dsa As Double, Nomm2 As Integer, dsa2 As Double, Nomm3 As Integer, dsa3 As Double
    Public Y_klon, aad1, mas_x, mas_y, mas_x1, mas_y1 As Double
    Public Nz, nac, Kpr, Koltp, npazv, nekr, nzz, nac1, nzz1, nzzR, ntk As Integer
    Public hgm, hbm, AX, ay, A, B_minProf, aa, BB, zmax, zmin, otn1, otn2, Diam As Double, Opis As String, nom As Integer, dlsi As Double
    Public NomPoz, lolaOpen, PodOpen As Integer, PivHX, PivHY As Double, nomDxf, jkonc As Integer, X_cher, Y_cher As Double, NaCris, Konris As Integer, Cm_y As Double
    Public Lxb As Integer, Верх_Табл As Double, njc As Integer, Pas_t, Dli_t As Double, Ris_PerOrd As Integer
    Public ox21, ox22, ox23, ox25, ox26, ox27, ox29, ox31, ox32, ox33, ox35, ox36, ox37 As Integer
    Public ox41, ox42, ox43, ox44, ox45, ox46, ox47, ox48, ox49, ox51, ox52, ox53, ox54, ox55, ox56, ox57, ox58, ox59 As Integer
    Public Podpic_Внимание As Integer
    ''' <summary>
    ''' Upper bounds are inclusive, so each of these arrays has 212 elements (0..211) and DLOKr is
    ''' 101 by 17.
    ''' </summary>
    Public Xbr(211), Xhhr(211), zaglr(211), HHTr(211), HATr(211), Hr(211), ONTr(211), OKTr(211), DLr(211), YKLr(211), DLYSr(211), Dogr(211), DDAr(211), ADLr(211), PABr(211), Hor(211), Gr(211), hgminr(211), DLOKr(100, 16) As Double
    Public Cka_Trybr(211), KoordXr(211), KoordYr(211), KoordXcr(211), KoordYcr(211) As Double, haimr(211) As String
    Public Ntr(211), Nser(211), Nor(211), IDORr(211), ICTECr(211), NOMKOLr(211), NOMPGr(211), IGr(211), IZAKr(211), ILOTr(211), NOMCBr(211), NCECr(211) As Integer
    Public allpoints(400000), Min_диаметр(333), Max_Диаметр(333) As Double
    Public met_dl(211), Kam_dl(211), Kam_sir(211), Name_kam(211) As Integer, Obpod(60) As String
    Public NizCloy(9), center(2), points(5), insertionPoint(2) As Double, Nlin(10) As String, points11(14) As Double
    Public Tt(35), Tsbor(100, 15) As Object, hyy(4), dol(7) As Double, Nomera(50), Vynoski(12, 70, 20) As Integer, BlokiBaz(100, 10), Element(50) As Double
    Public Ixi(12), iyi(12), PriznRis(50) As Integer, Oci_X(12), Oci_Y(12), Oci_Ug(12), Oci_Xv(12), Oci_Yv(12), Oci_Ugv(12) As Double
    Public N_KodKol_Co(200) As Object, KodKol_Co(200) As Integer, X_Vkol(200), Y_Vkol(200), Fi_Vkol(200) As Double
    Public Nbas_Vkol(200), Diam_Vkol(12, 200), Glyb_Vkol(200), ig_bkol(200), kod_dor(200), h_kol(200), N_Vkol(200), N_Vpg(200) As Integer
    Public Color_Co(12) As Integer, Ygl_to(211) As Double, Ttr(15) As String, Co_metka(211) As Integer
    Public EckHaim(211), EckPlan(211), Prim(211), EckProf(211), Ygol_Plan(211) As String
    Public dt3(2), dt4(2), tw0(2), tw1(2), tw2(2), tw3(2), tw4(2), tw5(2), tw6(2) As Double
    Public P_сверху(211), P_снизу(211), P_ординате(211), NomCloy(6) As Integer, toc1(2), toc2(2) As Double
    Public zagl(211), zal(211), Xb(211), HHT(211), HAT(211), h(211), G(211), ont(211), Xhh(211), OKT(211), dl(211), hgmin(211), DLOK(10, 16) As Double
    Public nt(211), ILOT(211), NCEC(211), NOMCB(211), IG(211), IZAK(211), Nse(211), NOMPG(211), No(211) As Integer, NOMKOL(211) As String
    Public ICTEC(211), IDOR(211), NYZA(211), LO(211), NTTZ(211) As Integer
    Public hz(211), DLZ(211), DOGZ(211), DDAZ(211), HOZ(211), OKTZ(211), YKKL(211) As Double, NY(211), ntt(211), nycy(211) As Integer
    Public oci(211), OHT(211), KoordX(211), KoordY(211), KoordXc(211), KoordYc(211) As Double, haim(211) As String
    Public Ykl(211), DLYS(211), Dog(211), DDA(211), ADL(211), Ho(211), PAB(211), dob(211), p1(211) As Double, LEV(20, 10), Prab(20, 10) As Integer
    Public ImyaGeo(50), HtryhGeo(50) As String, NomGeo(50), nnGeo(10) As Integer, HGeo(211, 10), AngelGeo(50), ScalGeo(50) As Double, Pod_pic_tryb(10, 5) As String
    Public Cka_Tryb(211), Cka_H(211), Cka_Hat(211), Pere_Ot(211) As Double
    Public Abris_to(211), Osnov_to(211), PodPlan(211), Pik_et(211), Pik_et_Nom(211) As String, Pik_et_Priv(211) As Double

    ''' <summary>
    ''' Reads the OGRAW file once from start to end. Call it before any code that relies on the
    ''' code-indexed arrays it fills: EckHaim, PodPlan, EckPlan, EckProf, haim, Co_metka, Prim,
    ''' P_снизу, P_сверху, P_ординате, Xhh, Xb and zagl.
    ''' </summary>
    Public Sub Чтение_OGraw()
        Dim i As Object
        Dim Nach, Kon As Object
        Dim TegNach, TegKon As String
        ' Kod starts at 0 and is not reset between blocks. If a block's first line lacks <Код>,
        ' its fields are written under the previous block's code, or under 0 for the first block.
        Dim Kod As Integer = 0
        Dim Dlina As Integer
        ' The first character of Nastr1.Names picks both the file name and the block tags. For
        ' example, a value starting with "K" opens OGRAWK.xml and looks for <OGRAWK> ...
        ' </OGRAWK>.
        TegNach = "<OGRAW" & Mid(Nastr1.Names, 1, 1) & ">"
        TegKon = "</OGRAW" & Mid(Nastr1.Names, 1, 1) & ">"
        nom = FreeFile()
        FileOpen(nom, Nastr1.Disk & "\san\BAS\" & Nastr1.ru & "\NormativXML\OGRAW" & Mid(Nastr1.Names, 1, 1) & ".xml", OpenMode.Input)
        Do While Not EOF(nom)
            Stroka = LineInput(nom)
            If InStr(Stroka, TegNach) <> 0 Then
                ' The code must be on the line right after the opening tag, because only that line
                ' is checked for <Код>.
                Stroka = LineInput(nom)
                ' Nach points just past the first ">" and Kon at the start of "</". For
                ' "<Код>15</Код>", Nach = 6 and Kon = 8, so Mid takes 2 characters and returns
                ' "15". Leading indentation shifts both positions equally, so the result is the
                ' same.
                Nach = InStr(Stroka, ">") + 1
                Kon = InStr(Stroka, "</")
                ' Int converts the text implicitly, so a non-numeric code throws. A code outside
                ' 0..211 makes the array writes below throw.
                If InStr(Stroka, "<Код>") <> 0 Then Kod = Int(Mid(Stroka, Nach, Kon - Nach))
                ' Only these four entries get defaults per block. The other arrays keep any
                ' earlier value when a block omits their tag.
                P_снизу(Kod) = 0
                P_сверху(Kod) = 0
                P_ординате(Kod) = 0
                EckHaim(Kod) = " "
                ' At most 25 lines after the code line are read. In a longer block, the remaining
                ' fields are dropped and the outer loop goes on scanning for the next opening tag.
                For i = 1 To 25
                    Stroka = LineInput(nom)
                    If InStr(Stroka, TegKon) <> 0 Then Exit For
                    Nach = InStr(Stroka, ">") + 1
                    Kon = InStr(Stroka, "</")
                    ' An empty element such as "<Примечание></Примечание>" gives Nach = Kon and is
                    ' skipped. The entry keeps its previous value or the default set above.
                    If Nach = Kon Then
                    ElseIf InStr(Stroka, "<ПодписьКомм>") <> 0 Then
                        EckHaim(Kod) = Mid(Stroka, Nach, Kon - Nach)
                    ElseIf InStr(Stroka, "<ПодписьНаПлане>") <> 0 Then
                        PodPlan(Kod) = Mid(Stroka, Nach, Kon - Nach)
                    ElseIf InStr(Stroka, "<ЭскизНаПлане>") <> 0 Then
                        EckPlan(Kod) = Mid(Stroka, Nach, Kon - Nach)
                    ElseIf InStr(Stroka, "<ЭскизНаПроф>") <> 0 Then
                        EckProf(Kod) = Mid(Stroka, Nach, Kon - Nach)
                    ElseIf InStr(Stroka, "<НаимТочки>") <> 0 Then
                        ' Names longer than 20 characters are cut to their first 20.
                        Dlina = Kon - Nach
                        If Dlina > 20 Then Dlina = 20
                        haim(Kod) = Mid(Stroka, Nach, Dlina)
                    ElseIf InStr(Stroka, "<Метка>") <> 0 Then
                        Co_metka(Kod) = Int(Mid(Stroka, Nach, Kon - Nach))
                    ElseIf InStr(Stroka, "<Примечание>") <> 0 Then
                        Prim(Kod) = Mid(Stroka, Nach, Kon - Nach)
                    ElseIf InStr(Stroka, "<ПодписьНизаТрубы>") <> 0 Then
                        P_снизу(Kod) = Int(Mid(Stroka, Nach, Kon - Nach))
                    ElseIf InStr(Stroka, "<ПодписьВерхаТрубы>") <> 0 Then
                        P_сверху(Kod) = Int(Mid(Stroka, Nach, Kon - Nach))
                    ElseIf InStr(Stroka, "<ПодписьНаОрдинате>") <> 0 Then
                        P_ординате(Kod) = Int(Mid(Stroka, Nach, Kon - Nach))
                    ElseIf InStr(Stroka, "<МинОтВерхаДоКомм>") <> 0 Then
                        ' Val reads a leading number with "." as the decimal separator regardless
                        ' of culture. It yields 0 for text that does not start with a number,
                        ' whereas the Int conversions above throw.
                        Xhh(Kod) = Val(Mid(Stroka, Nach, Kon - Nach))
                    ElseIf InStr(Stroka, "<МинОтНизаДоКомм>") <> 0 Then
                        Xb(Kod) = Val(Mid(Stroka, Nach, Kon - Nach))
                    ElseIf InStr(Stroka, "<НорматЗаглубление>") <> 0 Then
                        zagl(Kod) = Val(Mid(Stroka, Nach, Kon - Nach))
                    End If
                Next
            End If
        Loop
        ' Closes the file after the last line has been scanned. Where several blocks share a code,
        ' the arrays hold the values the last of them wrote.
        FileClose(nom)
    End Sub

End Module
