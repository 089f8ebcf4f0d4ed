' Writes the shared Massivy state to a file and draws a labelled casing symbol along a segment in
' model space. write1 writes one value per line to the file channel Massivy.nom, in a fixed order
' of arrays and scalars, so the channel must already be open. Any reader has to consume the values
' in exactly this order. RisPlan_Fyt reads the T1, T2, Koef_mas and DLOK fields and leaves its
' results in dt3, dt4, Ygol, TextObj and NewMBlock. Option Compare Text makes the string
' comparisons here ignore case.
Option Compare Text
Imports EvnoTec.ZaldeLix
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.Interop
Imports Microsoft
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports System.Math
Imports System

Partial Module Common5

  Public Sub write1()

    ' Each array takes up Razmer lines, for indices 1 to Razmer; index 0 is never written.
    For i = 1 To Massivy.Razmer
      Massivy.Stroka = Massivy.haim(i)
      PrintLine(Massivy.nom, (Massivy.Stroka))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.Xb(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.Xhh(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.zagl(i)))
    Next i

    PrintLine(Massivy.nom, (Massivy.Nz))
    PrintLine(Massivy.nom, (Massivy.AX))
    PrintLine(Massivy.nom, (Massivy.Kpr))
    PrintLine(Massivy.nom, (Massivy.Koltp))
    PrintLine(Massivy.nom, (Massivy.A))
    PrintLine(Massivy.nom, (Massivy.B_minProf))
    PrintLine(Massivy.nom, (Massivy.aa))
    PrintLine(Massivy.nom, (Massivy.BB))

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.HHT(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.HAT(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.h(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.OHT(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.OKT(i)))
    Next i

    ' dl(Nz) is refreshed before the dl block is written: it is the distance from (KoordX, KoordY)
    ' to (KoordXc, KoordYc), so the points (0,0) and (3,4) give 5.
    Massivy.dl(Massivy.Nz) = Sqrt((Massivy.KoordXc(Massivy.Nz) - Massivy.KoordX(Massivy.Nz)) ^ 2 + (Massivy.KoordY(Massivy.Nz) - Massivy.KoordYc(Massivy.Nz)) ^ 2)

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.dl(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.nt(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.Ykl(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.DLYS(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.Dog(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.DDA(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.ADL(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.PAB(i)))
    Next i


    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.Nse(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.Ho(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.No(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.IDOR(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.ICTEC(i)))
    Next i

    For i = 1 To Massivy.Razmer
      ' NOMKOL is wrapped in double quotes, so each of these lines holds its text as a single
      ' quoted field.
      Massivy.Stroka = Chr(34) & Massivy.NOMKOL(i) & Chr(34)
      PrintLine(Massivy.nom, (Massivy.Stroka))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.NOMPG(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.G(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.IG(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.IZAK(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.ILOT(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.NOMCB(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.hgmin(i)))
    Next i

    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.NCEC(i)))
    Next i

    ' DLOK always goes out as a fixed 10 by 16 block, row by row, which is 160 lines whatever
    ' Razmer is.
    For i = 1 To 10
      For J = 1 To 16
        PrintLine(Massivy.nom, (Massivy.DLOK(i, J)))
      Next J
    Next i

    PrintLine(Massivy.nom, (Massivy.hgm))
    PrintLine(Massivy.nom, (Massivy.hbm))

    ' The layout writes OKT again at this point, so a reader must consume another Razmer values
    ' here.
    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.OKT(i)))
    Next i
    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.KoordXc(i)))
    Next i
    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.KoordYc(i)))
    Next i
    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.KoordX(i)))
    Next i
    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.KoordY(i)))
    Next i
    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.Cka_Tryb(i)))
    Next
    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.Cka_H(i)))
    Next
    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.Cka_Hat(i)))
    Next
    For i = 1 To Massivy.Razmer
      PrintLine(Massivy.nom, (Massivy.Pere_Ot(i)))
    Next

  End Sub '(Common5.write1())

  ''' <summary>
  ''' Draws the casing label, its diameter text and the stretched "fyt" block for segment T1-T2; li1
  ''' picks the DLOK row through Nse(li1).
  ''' </summary>
  Public Sub RisPlan_Fyt(ByVal li1)
    Dim Kvo As Double

    ' The line exists only to measure its Angle and Length, and it is deleted once they are read.
    Dim Line_Obj As ZWCAD.ZcadLine = ThisDrawing.ModelSpace.AddLine(Massivy.T1, Massivy.T2) ' Получить объект строки
    Massivy.Ygol = Line_Obj.Angle   ' Получить запрос угла линии > Угол линии
    Dim Hol_Kv As Object
    ' The local Ygol may be reduced by Pi0, while Massivy.Ygol keeps the raw angle of the line.
    Dim Ygol As Object = Massivy.Ygol
    If Massivy.Ygol > Pi0 Then
      Ygol = Massivy.Ygol - Pi0
      Massivy.dt3(0) = Massivy.T2(0)
      Massivy.dt3(1) = Massivy.T2(1)
    Else
      Massivy.dt3(0) = Massivy.T1(0)
      Massivy.dt3(1) = Massivy.T1(1)
    End If

    Dim Dl_Kv As Object

    Dl_Kv = Line_Obj.Length
    Line_Obj.Delete()
    Kvo = 1
    ' This offsets dt3 along the normal (-sin, cos); with Ygol = 0 and Koef_mas = 1, dt4 = dt3 +
    ' (0, 5).
    Massivy.dt4(0) = Massivy.dt3(0) - 5 * Kvo * Massivy.Koef_mas * Sin(Ygol)
    Massivy.dt4(1) = Massivy.dt3(1) + 5 * Kvo * Massivy.Koef_mas * Cos(Ygol)
    ' For segments shorter than 0.01, dt3 and dt4 are still updated but nothing is drawn.
    If Dl_Kv < 0.01 Then Exit Sub

    Hol_Kv = "Футляр L=" & String.Format("{0:n1}", Dl_Kv)
    ' dlsi is the character count divided by 8: "Футляр L=12.5" has 13 characters, which gives
    ' 1.625, the X scale of the background block.
    Massivy.dlsi = Len(Hol_Kv) / 8
    If Massivy.Ris_Te = 1 Then Massivy.NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(Massivy.dt4, "text", Massivy.dlsi * Massivy.Koef_mas, 0.6 * Massivy.Koef_mas, 1, Ygol, 1, 1, 1, 1)
    ' Because of Option Compare Text, a lowercase "t" also skips the text.
    If Mid(Nastr.Names, 1, 1) <> "T" Then
      ' When Names starts with "T", no new text is added.
      Massivy.TextObj = ThisDrawing.ModelSpace.AddText(Hol_Kv, Massivy.dt4, Kvo * Massivy.Koef_mas)
      Massivy.TextObj.Rotate(Massivy.dt4, Ygol)
      Massivy.TextObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt060
    End If

    ' The second label sits closer to the segment, at 3.5 units instead of 5.
    Massivy.dt4(0) = Massivy.dt3(0) - 3.5 * Kvo * Massivy.Koef_mas * Sin(Ygol)
    Massivy.dt4(1) = Massivy.dt3(1) + 3.5 * Kvo * Massivy.Koef_mas * Cos(Ygol)
    ' "%%C" is the CAD diameter symbol; a DLOK value of 0.325 becomes "%%C325".
    Hol_Kv = "%%C" & String.Format("{0:n0}", Massivy.DLOK(Massivy.Nse(li1), 9) * 1000)
    Massivy.dlsi = Len(Hol_Kv) / 8
    If Massivy.Ris_Te = 1 Then Massivy.NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(Massivy.dt4, "text", Massivy.dlsi * Massivy.Koef_mas, 0.6 * Massivy.Koef_mas, 1, Ygol, 1, 1, 1, 1)
    Massivy.TextObj = ThisDrawing.ModelSpace.AddText(Hol_Kv, Massivy.dt4, Kvo * Massivy.Koef_mas)
    Massivy.TextObj.Rotate(Massivy.dt4, Ygol)
    Massivy.TextObj.Update()
    ' The lineweight follows the scale; a Koef_mas of 3 or any value not matched here keeps the
    ' default.
    If Massivy.Koef_mas = 1 Then Massivy.TextObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt080
    If Massivy.Koef_mas = 2 Then Massivy.TextObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt158
    If Massivy.Koef_mas > 3 Then Massivy.TextObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt200


    ' The X scale Dl_Kv stretches the block to the segment length, starting at dt3 and rotated by
    ' the adjusted angle.
    Massivy.NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(Massivy.dt3, "fyt", Dl_Kv, 2, 1, Ygol, 1, 1, 1, 1)
  End Sub

End Module '(Common5)
