' Saves and restores a route's data in a ".fl1" text file, and draws picket marks from a ".pik"
' file into the active AutoCAD drawing. запись writes the shared module arrays and scalars field
' by field, and readFl1 reads them back in the same sequence, so a field added to one must be
' added to the other at the same position. readFl1 expects the handle nom to be open already, and
' it closes the file itself, also after a read error. Piket orients each picket using the node
' coordinates loaded here (KoordX/KoordY, KoordXc/KoordYc and Nz).
Imports AutoCAD = Autodesk.AutoCAD.Interop.Common

Namespace Vyxod
Partial Module Common5

  ''' <summary>
  ''' Reads sequentially from the open handle nom. On any error it jumps to net and closes the file,
  ''' leaving the fields after the failing one unchanged.
  ''' </summary>
  Sub readFl1()
    On Error GoTo net
    Dim i As Integer
    Dim iikl As Integer
    Dim Di As Double
    For i = 1 To Razmer
      Input(nom, Xb(i))
    Next
    For i = 1 To Razmer
      Input(nom, Xhh(i))
    Next
    For i = 1 To Razmer
      Input(nom, zagl(i))
    Next
    Input(nom, Nz)
    ' nac1 is one past the last used node index.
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
    For i = 1 To Razmer
      Input(nom, HHT(i))
    Next
    For i = 1 To Razmer
      Input(nom, HAT(i))
    Next
    For i = 1 To Razmer
      Input(nom, h(i))
    Next
    For i = 1 To Razmer
      Input(nom, ont(i))
    Next
    For i = 1 To Razmer
      Input(nom, OKT(i))
    Next
    For i = 1 To Razmer
      Input(nom, dl(i))
    Next
    For i = 1 To Razmer
      Input(nom, nt(i))
    Next
    For i = 1 To Razmer
      Input(nom, Ykl(i))
    Next
    For i = 1 To Razmer
      Input(nom, DLYS(i))
    Next
    For i = 1 To Razmer
      Input(nom, Dog(i))
    Next
    For i = 1 To Razmer
      Input(nom, DDA(i))
    Next
    For i = 1 To Razmer
      Input(nom, ADL(i))
    Next

    For i = 1 To Razmer
      Input(nom, PAB(i))
      ' PAB(1) is read on the first pass, so the formula can use it from i=1 on. For example,
      ' PAB(1)=100 and PAB(i)=250 give p1(i)=250-95=155.
      p1(i) = PAB(i) - PAB(1) * 0.95
    Next
    For i = 1 To Razmer
      Input(nom, Nse(i))
    Next
    For i = 1 To Razmer
      Input(nom, Ho(i))
    Next
    For i = 1 To Razmer
      Input(nom, No(i))
    Next
    For i = 1 To Razmer
      Input(nom, IDOR(i))
    Next
    For i = 1 To Razmer
      Input(nom, ICTEC(i))
    Next
    For i = 1 To Razmer
      Input(nom, NOMKOL(i))
    Next
    For i = 1 To Razmer
      Input(nom, NOMPG(i))
    Next
    For i = 1 To Razmer
      Input(nom, G(i))
    Next
    For i = 1 To Razmer
      Input(nom, IG(i))
    Next
    For i = 1 To Razmer
      Input(nom, IZAK(i))
    Next
    For i = 1 To Razmer
      Input(nom, ILOT(i))
    Next
    For i = 1 To Razmer
      Input(nom, NOMCB(i))
    Next
    For i = 1 To Razmer
      Input(nom, hgmin(i))
    Next
    For i = 1 To Razmer
      Input(nom, NCEC(i))
    Next
    ' DLOK is a fixed 10 by 16 table, independent of Razmer, read row by row.
    For iikl = 1 To 10
      For i = 1 To 16
        Input(nom, Di)
        DLOK(iikl, i) = Di
      Next
    Next
    Input(nom, hgm)
    Input(nom, hbm)
    ' A zero hgm or hbm gets a default chosen by the first letter of Nastr.Names: "G" gives 0.8
    ' and 0.8, "T" gives 0.6 and 1.2, and any other letter gives 1.8 and 2.
    If hgm = 0 Then
      hgm = 1.8
      If Mid(Nastr.Names, 1, 1) = "G" Then hgm = 0.8
      If Mid(Nastr.Names, 1, 1) = "T" Then hgm = 0.6
    End If
    If hbm = 0 Then
      hbm = 2
      If Mid(Nastr.Names, 1, 1) = "G" Then hbm = 0.8
      If Mid(Nastr.Names, 1, 1) = "T" Then hbm = 1.2
    End If
    For i = 1 To Razmer
      Input(nom, oci(i))
    Next

    For i = 1 To Razmer
      Input(nom, KoordXc(i))
    Next
    For i = 1 To Razmer
      Input(nom, KoordYc(i))
    Next
    For i = 1 To Razmer
      Input(nom, KoordX(i))
    Next
    For i = 1 To Razmer
      Input(nom, KoordY(i))
    Next
    For i = 1 To Razmer
      Input(nom, Cka_Tryb(i))
    Next
    For i = 1 To Razmer
      Input(nom, Cka_H(i))
    Next
    For i = 1 To Razmer
      Input(nom, Cka_Hat(i))
    Next
    For i = 1 To Razmer
      Input(nom, Pere_Ot(i))
    Next
    FileClose(nom)
    Exit Sub
net:
    FileClose(nom)

  End Sub
  ''' <summary>
  ''' Each X, Y, text triple in the .pik file is matched to its nearest route node. The drawing
  ''' layer is switched to layerObj and restored by Sloi_Active(Names) on both exit paths.
  ''' </summary>
  Sub Piket()
    On Error GoTo net
    Dim i As Integer
    Dim dd, dmin As Object
    Dim dlPik As AutoCAD.AcadLine
    nom = FreeFile()
    ' A missing .pik file exits before the layer changes or any file is opened.
    If Dir(DirR & Names & ".pik") = "" Then Exit Sub

    ThisDrawing.ActiveLayer = layerObj
    Dim PicketText As Object
    Dim ii1, jjj1, iii1 As Object

    ii1 = 0
    jjj1 = 0
    PicketText = ""
    FileOpen(nom, DirR & Names & ".pik", OpenMode.Input)
    Do While Not EOF(nom)
      Input(nom, ii1)
      Input(nom, jjj1)
      Input(nom, PicketText)
      tw1(0) = ii1
      tw1(1) = jjj1
      dmin = 999999
      iii1 = 0

      ' Linear search over nodes 1..Nz. With Nz of zero, iii1 stays 0.
      For i = 1 To Nz
        dd = Math.Sqrt((KoordX(i) - tw1(0)) ^ 2 + (KoordY(i) - tw1(1)) ^ 2)
        If dd < dmin Then
          dmin = dd
          iii1 = i
        End If
      Next

      ' Orders the segment so T1 has the larger X when KoordXc is greater, otherwise T1 is the
      ' KoordXc/KoordYc point.
      If KoordXc(iii1) > KoordX(iii1) Then
      Else
        T2(0) = KoordX(iii1)
        T2(1) = KoordY(iii1)
        T1(0) = KoordXc(iii1)
        T1(1) = KoordYc(iii1)
        GoTo pmm
      End If
      T1(0) = KoordX(iii1)
      T1(1) = KoordY(iii1)
      T2(0) = KoordXc(iii1)
      T2(1) = KoordYc(iii1)
pmm:
      ' The temporary line is created only to read its Angle, then deleted.
      dlPik = ThisDrawing.ModelSpace.AddLine(T1, T2)
      Ygol = dlPik.Angle
      dlPik.Delete()
      ' A block and leader are drawn when the text has no comma three characters from the end
      ' (e.g. "12+00") or ends in ",00". Texts such as "12,35" skip to ghj and get only text.
      If Len(PicketText) < 3 OrElse Mid(PicketText, Len(PicketText) - 2, 1) <> "," Then GoTo blk
      If Mid(PicketText, Len(PicketText) - 2, 3) <> ",00" Then GoTo ghj
blk:
      NewMBlock = CType(ThisDrawing.ModelSpace, AutoCAD.IAcadModelSpace).AddMInsertBlock(tw1, "1piket", 0.125 * Koef_mas, 0.125 * Koef_mas, 0.5, Ygol, 1, 1, 1, 1)
      T1(0) = tw1(0)
      T1(1) = tw1(1)
      dd = 5
      ' tw4 holds the previous block's point, and -999 in tw4(0) skips the spacing check. A block
      ' within 10 units of the previous one gets a leader of 7 instead of 5.
      If tw4(0) = -999 Then GoTo gg1
      If Math.Sqrt((T1(0) - tw4(0)) ^ 2 + (T1(1) - tw4(1)) ^ 2) < 10 Then dd = 7
gg1:
      tw4(0) = T1(0)
      tw4(1) = T1(1)

      ' The offset point lies dd units perpendicular to the left of the segment direction. With
      ' Ygol 0 and dd 5, it is 5 units straight above the picket.
      tw1(0) = ii1 - dd * Math.Sin(Ygol)
      tw1(1) = jjj1 + dd * Math.Cos(Ygol)
      T2(0) = tw1(0)
      T2(1) = tw1(1)
      dlPik = ThisDrawing.ModelSpace.AddLine(T1, T2)
      ' The second line is a 5-unit horizontal tick ending at the leader's end.
      T1(0) = T2(0) - 5
      T1(1) = T2(1)
      dlPik = ThisDrawing.ModelSpace.AddLine(T1, T2)
ghj:
      ' After a leader, the text starts at the tick's left end. Without a block, it starts 5 units
      ' left of the picket point.
      tw1(0) = tw1(0) - 5
      qText = ThisDrawing.ModelSpace.AddText(PicketText, tw1, Koef_mas * 0.75)
    Loop
    FileClose(nom)
    Sloi_Active(Names)
    Exit Sub
net:
    FileClose(nom)
    Sloi_Active(Names)

  End Sub

  ''' <summary>
  ''' The trailing space acts as Enter on the AutoCAD command line.
  ''' </summary>
  Sub OpenProgec()
    Stroka = "_open "
    ThisDrawing.SendCommand(Stroka)
  End Sub

  ''' <summary>
  ''' Overwrites the .fl1 file from the current module state. Profil.Write_Cka runs only after the
  ''' file is closed.
  ''' </summary>
  Sub запись()
    FileClose(nom)
    nom = FreeFile()
    FileOpen(nom, DirR & Names & ".fl1", OpenMode.Output)

    запR(Xb, 999)
    запR(Xhh, 999)
    запR(zagl, 999)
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

    Dim i As Integer
    ' The profile bounds are recomputed here from h and OHT, replacing the values readFl1 loaded.
    Dim maxH As Double = -1000000000000.0
    Dim minH As Double = -maxH
    Dim i16 As Object
    For i = 1 To Nz
      If maxH < h(i) Then maxH = h(i)
      If minH > h(i) Then minH = h(i)
      ' OHT values within 0.1 of zero do not lower the minimum.
      If Math.Abs(OHT(i)) < 0.1 Then Continue For
      If minH > OHT(i) Then minH = OHT(i)
    Next

    ' Example: h from 100 to 130 with lowest OHT 95 gives minH 80, B_minProf 81 and BB 50. aa is
    ' PAB(Nz) plus 23.
    minH = minH - 15
    B_minProf = minH + 1
    BB = maxH - minH
    aa = PAB(Nz) + 23
    If B_minProf = 0 Then B_minProf = 0
    PrintLine(nom, B_minProf)
    If aa = 0 Then aa = 0
    PrintLine(nom, aa)
    If BB = 0 Then BB = 0
    PrintLine(nom, BB)

    запR(HHT, 999)
    запR(HAT, 999)
    запR(h, 999)
    запR(ont, 999)
    запR(OKT, 999)
    запR(dl, 999)
    запi(nt, 999)
    запR(Ykl, 999)
    запR(DLYS, 999)
    запR(Dog, 999)
    запR(DDA, 999)
    запR(ADL, 999)
    запR(PAB, 999)
    запi(Nse, 999)
    запR(Ho, 999)
    For i = 1 To Nz
      ' No entries below 1 among nodes 1..Nz are written as 2001. IG, ICTEC, IDOR and NCEC default
      ' only their first element to 1.
      If No(i) < 1 Then No(i) = 2001
    Next i
    If IG(1) = 0 Then IG(1) = 1
    If ICTEC(1) = 0 Then ICTEC(1) = 1
    If IDOR(1) = 0 Then IDOR(1) = 1
    If NCEC(1) = 0 Then NCEC(1) = 1
    запi(No, 999)
    запi(IDOR, 999)
    запi(ICTEC, 999)
    запs(NOMKOL, 999)
    запi(NOMPG, 999)
    запR(G, 999)
    запi(IG, 999)
    запi(IZAK, 999)
    запi(ILOT, 999)
    запi(NOMCB, 999)
    запR(hgmin, 999)
    запi(NCEC, 999)

    ' Written with Str in the same 10 by 16 order the reader expects.
    For i16 = 1 To 10
      For i = 1 To 16
        If DLOK(i16, i) = 0 Then DLOK(i16, i) = 0
        PrintLine(nom, Str(DLOK(i16, i)))
      Next i
    Next i16

    PrintLine(nom, hgm)
    PrintLine(nom, hbm)

    запR(oci, 999)

    запR(KoordXc, 999)
    запR(KoordYc, 999)
    запR(KoordX, 999)
    запR(KoordY, 999)
    запR(Cka_Tryb, 999)
    запR(Cka_H, 999)
    запR(Cka_Hat, 999)
    запR(Pere_Ot, 999)

    FileClose(nom)
    Profil.Write_Cka()
  End Sub

End Module
End Namespace
