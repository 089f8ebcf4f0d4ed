' Computes a pipe profile over shared point arrays indexed 1 to Nz: segment lengths and chainages,
' elevations and slopes, axis offsets from segment diameters, and marks drawn into the active
' drawing. Results pass through module-level and external arrays rather than parameters.
' ОпредПривязок fills ADL and DLYS and has DLA turn them into dl, then builds PAB. PRWOD reads dl,
' h and Ho, rewrites oci, OKT and Ykl, and then calls запись. Option Compare Text makes the Names
' prefix tests in OсьТрубы case-insensitive.
Option Compare Text

Module Profi_v

 ''' <summary>
 ''' PRWOD copies this into hgmin for points whose No is below 3000, and Gl_tr for those above; a
 ''' point with No exactly 3000 gets neither.
 ''' </summary>
 Public Gl_kol As Double

 Public Gl_tr As Double

 ''' <summary>
 ''' Fetched anew on each access, so it follows whichever document is active at that moment.
 ''' </summary>
 Public ReadOnly Property ThisDrawing() As ZWCAD.ZcadDocument
  Get
   Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
  End Get
 End Property

 ''' <summary>
 ''' Removes entry nac by shifting every later entry down one place and reducing Nzr. Ntr is
 ''' renumbered to its index rather than shifted. Example: Nzr = 5 and nac = 3 give Nzr = 4, entries
 ''' 4 and 5 move to 3 and 4, and the coordinate arrays are zeroed at 5. nac must be at least 1,
 ''' because the centre coordinates at nac are reset from point nac - 1.
 ''' </summary>
 Public Sub Удаление_точкиR()   '  - обработка доп. точки участка трубы
  Dim i As Integer
  Nzr = Nzr - 1
  For i = nac To Nzr
   zaglr(i) = zaglr(i + 1)
   HHTr(i) = HHTr(i + 1)
   HATr(i) = HATr(i + 1)
   Hr(i) = Hr(i + 1)
   ONTr(i) = ONTr(i + 1)
   OKTr(i) = OKTr(i + 1)
   Ocir(i) = Ocir(i + 1)
   Ntr(i) = i
   YKLr(i) = YKLr(i + 1)
   DDAr(i) = DDAr(i + 1)
   Dogr(i) = Dogr(i + 1)
   Nser(i) = Nser(i + 1)
   Hor(i) = Hor(i + 1)
   Nor(i) = Nor(i + 1)
   IDORr(i) = IDORr(i + 1)
   ICTECr(i) = ICTECr(i + 1)
   NOMKOLr(i) = NOMKOLr(i + 1)
   NOMPGr(i) = NOMPGr(i + 1)
   Gr(i) = Gr(i + 1)
   Cka_Trybr(i) = Cka_Trybr(i + 1)
   IGr(i) = IGr(i + 1)
   IZAKr(i) = IZAKr(i + 1)
   ILOTr(i) = ILOTr(i + 1)
   NOMCBr(i) = NOMCBr(i + 1)
   hgminr(i) = hgminr(i + 1)
   KoordXr(i) = KoordXr(i + 1)
   KoordXcr(i) = KoordXcr(i + 1)
   KoordYr(i) = KoordYr(i + 1)
   KoordYcr(i) = KoordYcr(i + 1)
  Next i
  KoordXr(Nzr + 1) = 0
  KoordXcr(Nzr + 1) = 0
  KoordYr(Nzr + 1) = 0
  KoordYcr(Nzr + 1) = 0
  KoordXcr(nac) = KoordXr(nac - 1)
  KoordYcr(nac) = KoordYr(nac - 1)
 End Sub

 Public Sub PRWOD()
  'Включение в заголовок
  Dim I, J, ii1, jj1, i3, I4 As Integer
  Dim DL1 As Double
  Dim z, z1, Kon, Shag As Object
  '--------------------------------------------
  nac = 1
  For I = 1 To Nz
   If No(I) < 3000 Then
    hgmin(I) = Gl_kol
   End If
   If No(I) > 3000 Then
    hgmin(I) = Gl_tr
   End If
   Call Klient_Land_Serv(5558, KoordX(I), KoordY(I), HAT(I), h(I))
  Next I
  '-----Расчет трубы---
  For J = 1 To Nz
   If J = Nz Then
   Else
    If dl(J) > 0.01 Then GoTo M23
   End If
   Shag = 1
   Kon = Nz
   ntk = 0
   For z = nac To Kon
    ntk = ntk + 1
    HOZ(ntk) = 0
    hz(ntk) = h(z) - hgmin(z)
    zal(ntk) = DDA(z)
    DLZ(ntk) = dl(z)
    DOGZ(ntk) = Dog(z)
    NYZA(ntk) = NY(z)
    DDAZ(ntk) = DDA(z)
    LO(ntk) = No(z)
    Cka_Tryb(ntk) = Cka_Tryb(z)
    ' Ho is used, replaced by h + Cka_Tryb when Cka_Tryb is nonzero, then by Ho again when Ho is
    ' nonzero, so a nonzero Ho always wins.
    HOZ(ntk) = Ho(z)
    If Math.Abs(Cka_Tryb(z)) > 0.01 Then HOZ(ntk) = h(z) + Cka_Tryb(z)
    If Math.Abs(Ho(z)) > 0.01 Then HOZ(ntk) = Ho(z)
    OKTZ(ntk) = oci(z)
    NTTZ(ntk) = ntt(z)
   Next z
   '.......................................
   ntk = 0
   For z1 = nac To Kon
    ntk = ntk + 1
    ntt(z1) = z1
    oci(z1) = OKTZ(ntk)
    OKT(z1) = OKTZ(ntk)
    Ykl(z1) = YKKL(ntk)
    ' Clamps oci and OKT to between h - 7 and h - 1; with h = 100, 101 becomes 99 and 90 becomes
    ' 93.
    If oci(z1) > h(z1) Then oci(z1) = h(z1) - 1
    If OKT(z1) > h(z1) Then OKT(z1) = h(z1) - 1
    If oci(z1) < h(z1) - 7 Then oci(z1) = h(z1) - 7
    If OKT(z1) < h(z1) - 7 Then OKT(z1) = h(z1) - 7
    If dl(z1) > 0.01 Then Ykl(z1) = (oci(z1) - oci(z1 - 1)) / dl(z1)
   Next z1
M23: Next J
  '...................................
  '   Определение уклонов при нулевых Ykl( MOD. 01.04.12 )
  For ii1 = 1 To Nz - 1
   If No(ii1) > 3000 Then GoTo M44
   DL1 = dl(ii1)
   For jj1 = ii1 + 1 To Nz
    If No(jj1) > 3000 Then GoTo M45
    Ykl(ii1) = (oci(jj1) - oci(ii1)) / DL1
    For i3 = ii1 + 1 To jj1 - 1
     Ykl(i3) = Ykl(ii1)
    Next i3
    ii1 = jj1
    GoTo M44
M45:
    DL1 = dl(jj1) + DL1
   Next jj1
M44: Next ii1
  '-------------------------------------------------------------------------------------------------
  '============ МОД. 20.04.12  Относительно OKT ================================
  For I4 = 2 To Nz
   If dl(I4 - 1) < 0.01 Then GoTo M46
   oci(I4) = oci(I4 - 1) + dl(I4 - 1) * Ykl(I4 - 1)
   HHT(I4) = HHT(I4 - 1) + dl(I4 - 1) * Ykl(I4 - 1)
   ont(I4) = ont(I4 - 1) + dl(I4 - 1) * Ykl(I4 - 1)
   OKT(I4) = OKT(I4 - 1) + dl(I4 - 1) * Ykl(I4 - 1)
M46:  Next I4
  '...............  МОД. 11.03.12
  Call запись()
 End Sub

 ''' <summary>
 ''' Walks points 2 to Nz. Points with No up to 2999 are collected in LO_UZ, counted by a, together
 ''' with their distance from the previous collected point; limit elevations are stored for the
 ''' others.
 ''' </summary>
 Public Sub FYNK210313()
  Dim i, j, k, kk, a As Integer
  Dim j1, k1 As Object
  Dim OTL(Razmer) As Double  ' Отлетко узла от трубы (расстояние до ближайшей точки)
  Dim Uzel(Razmer) As Integer
  Dim Upora(Razmer) As Integer
  ' These arrays are Integer, so the Double elevations stored in them are rounded to whole
  ' numbers.
  Dim HHTu(Razmer) As Integer
  Dim HHTPOD(Razmer) As Integer
  Dim HHTOT(Razmer) As Integer
  Dim LO(Razmer) As Double
  Dim LL(Razmer) As Double
  Dim fn41, fn42, fn43 As Object
  Dim LO_UZ(Razmer) As Integer
  fn41 = 2
  fn42 = 2       'Номер текущей точки
  Upora(1) = h(1) - fn42
  Uzel(1) = 1
  LO(1) = 0
  LL(1) = 0
  a = 1
  fn43 = 1
  LO_UZ(1) = 1
  For i = 2 To Nz
   No_k(No(i))
   '.............. МОД.07.12.14 .. Удаление "лишней" точки на участке............................
   LL(i) = LL(i) + ((KoordX(i) - KoordX(i - 1)) ^ 2 + (KoordY(i) - KoordY(i - 1)) ^ 2) ^ 0.5

   If No(i) > 2999 Then GoTo M11  ' точки внутри трубы не включаем для определения уклона трубы
   a = a + 1
   LO_UZ(a) = i
   LO(a) = ((KoordX(i) - KoordX(fn43)) ^ 2 + (KoordY(i) - KoordY(fn43)) ^ 2) ^ 0.5
   Upora(a) = h(i) - fn42 - DLOK(Nse(i), 1) * 0.5
   fn43 = i
   GoTo M12

M11: 'Суда узел нужно не доходя узла на 1 см (две геометрии друг от друга с/з на 1 см.)
   HHTPOD(i) = h(i) - fn42      'изменено с oci ...03.12.12 (пустая скобка)
   HHTOT(i) = Ho(i) + Dog(i) + Xb(No_i) + DLOK(Nse(i), 1) * 0.5
   HHTu(i) = Ho(i) - Xhh(No_i) - DLOK(Nse(i), 1) * 0.5
M12: Next i
  Dim PNT(80) As Double
  Dim VR(80) As Double
  For j = 1 To 80
   PNT(j) = 0
  Next j
  For k = 1 To 80
   VR(k) = 9999999999
  Next k
  Dim ZaPin(Razmer, 80) As Object  ' Заполняем текущие ячейки
  Dim grega As Integer
  For grega = 2 To a
   For j1 = 0 To 80
    For k1 = 0 To 80
     If LO_UZ(grega) - LO_UZ(grega - 1) = 1 Then GoTo M23 'Если расстояние между точками равно 1см - не рассчит.
     For kk = LO_UZ(grega - 1) + 1 To LO_UZ(grega) - 1

     Next kk
M23: Next k1
   Next j1
  Next grega
 End Sub

 ''' <summary>
 ''' Splits points 2 to k4 into groups, each ending at the first point with PD above 0.001. Within a
 ''' group, DP is placed AD beyond the previous point when AD ≥ 0.01, takes the running PD total aa
 ''' when AD is near zero, and sits AD before the next point in a backward pass when AD ≤ -0.01. dl
 ''' is the difference of neighbouring DP values. Example: AD(2..4) = 3, 4, 0 and PD(4) = 12 give DP
 ''' = 3, 7, 12 and dl(1..3) = 3, 4, 5.
 ''' </summary>
 Public Sub DLA(ByRef k4 As Object, ByRef dl As Object, ByRef AD As Object, ByRef PD As Object, ByRef DP As Object, nt As Object)
  ' расчет сегментов координат
  Dim I, Ii, j, k, k1, i1 As Integer
  Dim A1 As Object
  Dim SUMA, SUMU As Object
  k4 = Nz
  aa = 0
  DP(1) = 0
  '----------------------------------------------------------------------------------
  k1 = 1
  k = 2
  For I = k To k4
   If I < k1 Then
   Else
    For Ii = k To k4
     If PD(Ii) > 0.001 Then Exit For
    Next Ii
    j = Ii
    A = 0
    SUMA = 0
    SUMU = 0
    For Ii = k To j

     A = A + PD(Ii)
     If AD(Ii) > 0 Then
      SUMA = SUMA + AD(Ii)
     Else
      SUMU = SUMU - AD(Ii)
     End If
    Next Ii
    A1 = SUMU + SUMA
    '... Вычисляем высотные отметки концов участков ......
    For Ii = k To j
     If AD(Ii) < 0.01 Then
     Else
      DP(Ii) = DP(Ii - 1) + AD(Ii)
      GoTo M7
     End If
     If AD(Ii) < -0.01 Then
     Else
      aa = aa + PD(Ii)
      DP(Ii) = aa
     End If
M7: Next Ii
    For i1 = k To j
     ' Ii runs from j - 1 down to k - 1, so each negative offset is measured from an already
     ' placed following point.
     Ii = j + k - 1 - i1
     If AD(Ii) <= -0.01 Then DP(Ii) = DP(Ii + 1) + AD(Ii)
    Next i1
    For Ii = k To j
     dl(Ii - 1) = DP(Ii) - DP(Ii - 1)
    Next Ii
    k = j + 1
    k1 = k
   End If
  Next I
  ' A final segment under 0.001 becomes AD plus PD of the last point, and dl(k4) is 0 because no
  ' segment follows it.
  If dl(k4 - 1) < 0.001 Then
   dl(k4 - 1) = AD(k4) + PD(k4)
  End If
  dl(k4) = 0
 End Sub

 ''' <summary>
 ''' Dispatches on the first letter of Nastr.Names: K adds the full diameter, B, W and G add half,
 ''' and T returns otn unchanged. Any other letter leaves the result 0.
 ''' </summary>
 Public Function OсьТрубы(ii, ByRef otn) As Double           ' получение коорди."К", "Т", "В", "Б", "Ш".
  If Mid(Nastr.Names, 1, 1) = "K" Then OсьТрубы = OсьТрубыK(ii, otn)
  If Mid(Nastr.Names, 1, 1) = "B" Then OсьТрубы = OсьТрубыBG(ii, otn)
  If Mid(Nastr.Names, 1, 1) = "W" Then OсьТрубы = OсьТрубыBG(ii, otn)
  If Mid(Nastr.Names, 1, 1) = "T" Then OсьТрубы = otn
  If Mid(Nastr.Names, 1, 1) = "G" Then OсьТрубы = OсьТрубыBG(ii, otn)
 End Function

 ''' <summary>
 ''' Diam is the larger diameter of the segments on either side of the point; end points use their
 ''' single neighbour. Example: 0.5 and 0.8 give Diam = 0.8 and otn + 0.4. Diam is not declared
 ''' here, so it stays set after the call.
 ''' </summary>
 Public Function OсьТрубыBG(Itr, ByVal otn) As Double
  If Itr = 0 Then Itr = 1
  If Itr = 1 Then Diam = DLOK(Nse(Itr), 1)
  If Itr = Nz Then Diam = DLOK(Nse(Itr - 1), 1)
  If Itr <> 1 And Itr <> Nz Then
   Diam = DLOK(Nse(Itr), 1)
   If DLOK(Nse(Itr), 1) < DLOK(Nse(Itr - 1), 1) Then Diam = DLOK(Nse(Itr - 1), 1)
  End If
  OсьТрубыBG = otn + (Diam * 0.5)
 End Function

 Public Function OсьТрубыK(Itr, ByVal otn) As Double
  If Itr = 0 Then Itr = 1
  If Itr = 1 Then Diam = DLOK(Nse(Itr), 1)
  If Itr = Nz Then Diam = DLOK(Nse(Itr - 1), 1)
  If Itr <> 1 And Itr <> Nz Then
   Diam = DLOK(Nse(Itr), 1)
   If DLOK(Nse(Itr), 1) < DLOK(Nse(Itr - 1), 1) Then Diam = DLOK(Nse(Itr - 1), 1)
  End If
  OсьТрубыK = otn + Diam
 End Function

 ''' <summary>
 ''' Adds columns 5 and 3 of the DLOK row for segment Itr, treating an index of 0 as 1.
 ''' </summary>
 Public Function OсьТрубыT(Itr, ByVal otn) As Double
  If Itr = 0 Then Itr = 1
  If Itr = 0 Then Itr = 1
  OсьТрубыT = otn + DLOK(Nse(Itr), 5) + DLOK(Nse(Itr), 3)
 End Function

 ''' <summary>
 ''' ADL is each point's distance to its centre coordinates. These are summed into DLYS at points
 ''' with No below 3000, whose own ADL is cleared, so DLA places intermediate points by ADL and
 ''' those points by the running sum.
 ''' </summary>
 Public Sub ОпредПривязок()
  Dim i As Integer
  Dim DK As Double
  Dim Dx, Dy As Double
  Dim AD1() As Double
  ReDim AD1(Razmer)
  DK = 0
  For i = 2 To Nz
   AD1(i) = ADL(i)
   DLYS(i) = 0
   ADL(i) = 0
   Dx = KoordX(i) - KoordXc(i)
   Dy = KoordY(i) - KoordYc(i)
   ADL(i) = Math.Sqrt(Dx ^ 2 + Dy ^ 2)
   DK = DK + ADL(i)
   If No(i) < 3000 Then
    ADL(i) = 0
    DLYS(i) = DK
    DK = 0
   End If
  Next i
  Call DLA(Nz, dl, ADL, DLYS, PAB, nt)
  '....... Определение координат на поверхности у
  PAB(1) = 0
  For i = 2 To Nz
   PAB(i) = PAB(i - 1) + dl(i - 1)
   ' Coincident points are pushed apart by 5 / AX, so they end up 5 drawing units apart after
   ' scaling by AX, as in Рисование_Ограничений. The offset carries into all later chainages.
   If dl(i - 1) < 0.01 Then PAB(i) = PAB(i) + 5 / AX
  Next i
  '-------------------------

 End Sub

 Public Sub Рисование_Ограничений()
  Dim ii As Integer
  Dim BB As Object
  Call cloi("Разм")
  Call Sloi_Active("Разм")
  Call Чтение_OGraw()
  Call ReadShechBKTG()
  Call readFl1()
  PAB(1) = 0
  For ii = 2 To Nz
   BB = 0
   If dl(ii - 1) < 0.01 Then BB = 5
   PAB(ii) = PAB(ii - 1) + dl(ii - 1) * AX + BB
  Next ii
  Верх_Табл = 0
  Dim MII, Asum As Double
  MII = 0
  Asum = 0
  Cm_y = 0
  NaCris = 1
  Konris = 2
  BB = 300
  'Диапазон точек для расчета Мин. заглублений «B_minProf» в выбранных границах
  NaCris = 1
  Konris = Nz
  B_minProf = 111111
  ' B_minProf is 10 below the lowest h, HAT or Ho (Ho only when at least 0.1) over points with
  ' nonzero h, minus 3 and truncated; a lowest HAT of 103 gives 90.
  For ii = NaCris To Konris        ' Начало цикла по z
   If h(ii) = 0 Then GoTo M46
   If h(ii) - 10 < B_minProf Then B_minProf = h(ii) - 10
   If HAT(ii) - 10 < B_minProf Then B_minProf = HAT(ii) - 10
   If Ho(ii) < 0.1 Then GoTo M46
   If Ho(ii) - 10 < B_minProf Then B_minProf = Ho(ii) - 10
M46: Next ii
  B_minProf = Int(B_minProf - 3)
  '---------------------------------------------------------
  '---Рисование масштабной сетки на основной сетки
  NaCris = 1
  Konris = Nz
  Color_GEN.SetRGB(0, 0, 255)
  tw1(0) = PAB(NaCris) * 10
  tw1(1) = (h(NaCris) - hgmin(2) + dkah) * 10
  tw3(0) = tw1(0)
  tw3(1) = (h(NaCris) - hgmin(2) - DLOK(Nse(1), 1) + dkah) * 10
  For ii = NaCris + 1 To Konris
   tw2(0) = PAB(ii) * 10
   tw2(1) = (h(ii) - hgmin(ii) + dkah) * 10
   If dl(ii - 1) < 0.01 Then GoTo M7
   tw4(0) = tw2(0)
   tw4(1) = (h(ii) - hgmin(ii) - DLOK(Nse(ii - 1), 1) + dkah) * 10

M7: tw1(0) = tw2(0)
   tw1(1) = tw2(1)
   tw3(0) = tw2(0)
   tw3(1) = (h(ii) - hgmin(ii) - DLOK(Nse(ii), 1) + dkah) * 10
  Next ii
  Color_GEN.SetRGB(255, 0, 0)
  '----------------------------------------
  '---Рисование верха трубы
  For ii = NaCris To Konris
   If Math.Abs(Ho(ii)) < 0.01 Then GoTo M33
   tw1(0) = PAB(ii) * 10
   tw1(1) = (Ho(ii) + dkah) * 10
   tw2(0) = tw1(0)
   No_k(No(ii))
   If Math.Abs(Xhh(No_i)) > 2 Then GoTo M33
   If Math.Abs(Xb(No_i)) > 2 Then GoTo M33
   tw2(1) = (Ho(ii) - Xhh(No_i) + dkah) * 10
   lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
   lineLi.TrueColor = Color_GEN
   lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt080
   tw3(0) = tw1(0) - 2
   tw4(0) = tw1(0) + 2
   ' Uses the segment ending at the point, or the first segment at point 1, so Nse is never read
   ' at index 0.
   tw3(1) = (Ho(ii) - Xhh(No_i) - DLOK(Nse(If(ii > 1, ii - 1, ii)), 1) + dkah) * 10
   tw4(1) = tw3(1)
   lineLi.TrueColor = Color_GEN
   lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
   lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt080
   lineLi.TrueColor = Color_GEN

   tw1(1) = (Ho(ii) + Dog(ii) + dkah) * 10
   tw2(1) = (Ho(ii) + Dog(ii) + Xb(No_i) + dkah) * 10
   lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
   lineLi.TrueColor = Color_GEN
   lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt080
   tw3(0) = tw1(0) - 2
   tw4(0) = tw1(0) + 2
   tw3(1) = tw2(1)
   tw4(1) = tw3(1)
   lineLi.TrueColor = Color_GEN
   lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
   lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt080
   lineLi.TrueColor = Color_GEN
M33: Next ii

  Call cloi(Nastr.Names + "_prof")
  Call Sloi_Active(Nastr.Names + "_prof")

 End Sub

 ''' <summary>
 ''' Largest nonzero entry from N1 to N2, skipping zeros; it returns -211 when none exceed that
 ''' value.
 ''' </summary>
 Public Function Maximum(ByVal rr, ByVal N1, ByVal N2) As Object
  Dim I As Integer
  Dim Max_Rr As Double

  Max_Rr = -211
  For I = N1 To N2
   If rr(I) = 0 Then GoTo ir1
   If rr(I) > Max_Rr Then Max_Rr = rr(I)
ir1:
  Next I
  Maximum = Max_Rr

 End Function

 ''' <summary>
 ''' Smallest nonzero entry, or 111111 when none is lower; entries 0, 5 and 3 give 3.
 ''' </summary>
 Public Function Minimum(ByVal rr, ByVal N1, ByVal N2) As Object
  Dim I As Integer
  Dim Min_Rr As Double

  Min_Rr = 111111
  For I = N1 To N2
   If rr(I) = 0 Then GoTo ir1
   If rr(I) < Min_Rr Then Min_Rr = rr(I)
ir1:
  Next I
  Minimum = Min_Rr

 End Function

End Module
