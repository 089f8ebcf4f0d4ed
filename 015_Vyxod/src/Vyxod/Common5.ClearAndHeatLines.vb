' Resets the shared per-point arrays and the section table for the drawing type chosen by the
' first letter of Nastr.Names, then draws plan graphics through AutoCAD COM interop. CleanFl1 sets
' hgm and hbm, zeroes the counters and arrays up to Razmer and the DLOK table, then calls
' ReadShechBKTG, which refills DLOK and Pod_pic_tryb from "Sech<letter>.txt" in DirR. CleanFl1_nz
' clears only the entries past Nz. RisPlan_Fyt labels the segment T1–T2 and inserts a "fyt" block
' along it. Ric_line_T splits the Nz points into runs that share a section, draws each run as a
' polyline with offset lines and dimensions, and then draws structures at every point.
Imports System.Math
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common


Namespace Vyxod
Partial Module Common5



    Public Sub CleanFl1()


' If the letter is none of B, K, G or T, hgm and hbm keep whatever values they already had.
If Mid$(Nastr.Names, 1, 1) = "B" Then
hgm = 1.8
hbm = 2
End If
If Mid$(Nastr.Names, 1, 1) = "K" Then
hgm = 1.8
hbm = 2
End If
If Mid$(Nastr.Names, 1, 1) = "G" Then
hgm = 0.8
hbm = 0.8
End If
If Mid$(Nastr.Names, 1, 1) = "T" Then
hgm = 0.6
hbm = 1.2
End If


Nz = 0
Kpr = 0
Koltp = 0
A = 0
B_minProf = 0
aa = 0
BB = 0
For i = 1 To Razmer
HHT(i) = 0
HAT(i) = 0
h(i) = 0
OHT(i) = 0
dl(i) = 0
nt(i) = 0#

Ykl(i) = 0
DLYS(i) = 0
Dog(i) = 0
DDA(i) = 0
ADL(i) = 0
PAB(i) = 0
Nse(i) = 0
Ho(i) = 0
No(i) = 0
IDOR(i) = 0
ICTEC(i) = 0
NOMKOL(i) = 0
NOMPG(i) = 0
G(i) = 0
IG(i) = 0
IZAK(i) = 0
ILOT(i) = 0
NOMCB(i) = 0
hgmin(i) = 0
NCEC(i) = 0
OKT(i) = 0
KoordXc(i) = 0
KoordYc(i) = 0
KoordX(i) = 0
KoordY(i) = 0

Next i
' DLOK is cleared before it is reloaded, so any section that is absent from the file reads as
' zeros.
For i = 1 To 100
For k = 1 To 16
DLOK(i, k) = 0
Next k
Next i
ReadShechBKTG()

End Sub
'чтение характеристик сечений
Public Sub ReadShechBKTG()
    Dim x, i
Dim n As Integer
n = 0
' Errors while opening the file and skipping its header are ignored.
On Error Resume Next
n = 0
nom = FreeFile()
FileOpen(nom, DirR & "Sech" & Mid$(Nastr.Names, 1, 1) & ".txt", OpenMode.Input)
' The first line holds a count, and the loop runs from 0 to x, so x+1 header lines are read and
' discarded.
x = LineInput(nom)

For j = 0 To x
Stroka = LineInput(nom)


Next

' Once the records begin, any read error, including end of file, jumps to 656 and the file is
' closed.
On Error GoTo 656
i = 0
' A record is a "___" line, the section number, 16 values and 5 text lines. The loop counter is
' reused as the section index, so the 1000-pass limit counts on from the last section number read.
For i = 1 To 1000
Stroka = LineInput(nom)
If Mid$(Stroka, 1, 3) <> "___" Then GoTo 444
i = Val(LineInput(nom))
For k = 1 To 16
Stroka = LineInput(nom)
' A stored value of 530 becomes 0.53. Column 9 is multiplied back by 1000 for the diameter label.
DLOK(i, k) = Val(Stroka) * 0.001
Next k

For k = 1 To 5
Pod_pic_tryb(i, k) = LineInput(nom)
Next k

444:
Next i
656:

FileClose(nom)
Exit Sub
1009:
End Sub
Public Sub CleanFl1_nz()
Dim i As Integer
' The first Nz points are kept. Unlike CleanFl1, this leaves the coordinate arrays and DLOK
' untouched.
For i = Nz + 1 To Razmer
HHT(i) = 0
HAT(i) = 0
h(i) = 0
OHT(i) = 0
dl(i) = 0
nt(i) = 0#

Ykl(i) = 0
DLYS(i) = 0
Dog(i) = 0
DDA(i) = 0
ADL(i) = 0
PAB(i) = 0
Nse(i) = 0
Ho(i) = 0
No(i) = 0
IDOR(i) = 0
ICTEC(i) = 0
NOMKOL(i) = 0
NOMPG(i) = 0
G(i) = 0
IG(i) = 0
IZAK(i) = 0
ILOT(i) = 0
NOMCB(i) = 0
hgmin(i) = 0
NCEC(i) = 0
OKT(i) = 0
Next i
Exit Sub
End Sub
Sub RisPlan_Fyt(ByVal li1)
    Dim Ygol0, yy
Dim lineObj As Autodesk.AutoCAD.Interop.Common.AcadLine
Dim MyText As String
Dim myLen As Double
' A temporary line exists only to measure the angle and length of T1–T2, and it is deleted
' afterwards.
lineObj = ThisDrawing.ModelSpace.AddLine(T1, T2)
Ygol = lineObj.Angle
Ygol0 = Ygol
' When the angle is above Pi0, the direction is reversed by Pi0 and the anchor moves to T2, so the
' labels and the block still start at one end of the segment.
If Ygol > Pi0 Then
Ygol0 = Ygol - Pi0
dt3(0) = T2(0)
dt3(1) = T2(1)
Else

dt3(0) = T1(0)

dt3(1) = T1(1)
End If
myLen = lineObj.Length
lineObj.Delete()
yy = 1

' The label sits 5·Koef_mas along the left normal of Ygol0. For example, Ygol0 = 0 gives an offset
' of (0, 5·Koef_mas).
dt4(0) = dt3(0) - 5 * yy * Koef_mas * Sin(Ygol0)
dt4(1) = dt3(1) + 5 * yy * Koef_mas * Cos(Ygol0)

' A zero-length segment gets no labels and no block.
If myLen < 0.01 Then Exit Sub

MyText = "Футляр L=" & String.Format("{0:n1}", myLen)

' The background block width grows with the text length. For example, "Футляр L=12.5" has 13
' characters, which gives dlsi = 1.625.
dlsi = Len(MyText) / 8
If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(dt4, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol0, 1, 1, 1, 1)

If Mid$(Nastr.Names, 1, 1) <> "T" Then
TextObj = ThisDrawing.ModelSpace.AddText((MyText), dt4, yy * Koef_mas)
TextObj.Rotate(dt4, Ygol0)


TextObj.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt060
End If

dt4(0) = dt3(0) - 3.5 * yy * Koef_mas * Sin(Ygol0)
dt4(1) = dt3(1) + 3.5 * yy * Koef_mas * Cos(Ygol0)

MyText = "%%C" & String.Format("{0:n0}", DLOK(Nse(li1), 9) * 1000)
dlsi = Len(MyText) / 8
If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(dt4, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol0, 1, 1, 1, 1)

TextObj = ThisDrawing.ModelSpace.AddText((MyText), dt4, yy * Koef_mas)
TextObj.Rotate(dt4, Ygol0)
TextObj.Update()
' Scales 1, 2 and anything above 3 set a weight. Any other Koef_mas, such as 3, keeps the default
' weight.
If Koef_mas = 1 Then TextObj.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt080
If Koef_mas = 2 Then TextObj.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt158
If Koef_mas > 3 Then TextObj.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt200

' The X scale of the block equals the segment length, so the block spans the segment.
NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(dt3, "fyt", myLen, 2, 1, Ygol0, 1, 1, 1, 1)
End Sub

Public Sub Ric_line_T()
    Dim k, tort, io

Common.cloi(Name_Plan_cet)
Dim i, ncc, In1, In2 As Integer
Dim j, kk As Object
Dim polyObj2 As Autodesk.AutoCAD.Interop.Common.AcadPolyline
Dim OffLine As Autodesk.AutoCAD.Interop.Common.AcadEntity
Dim dist As Double
Dim sd As Double
Dim segLen As Double

' The j loop finds the first point whose section differs. Setting i to j-1 makes the next run
' start there.
For i = 1 To Nz - 1
dist = Math.Sqrt((KoordX(i) - KoordX(i + 1)) ^ 2 + (KoordY(i) - KoordY(i + 1)) ^ 2)
If dist < 0.1 Then GoTo 132
For j = i + 1 To Nz
If Nse(i) <> Nse(j) Then GoTo 25
Next j
25:
In1 = i
In2 = j
i = j - 1
ncc = -1
' If every later point shares the section, j ends at Nz+1 and is clamped.
If In2 > Nz Then In2 = Nz
For kk = In1 To In2
' No values below 1000 are raised to 1001, and points above 2999 are left out. ncc ends at
' 3·count−1, so a run with fewer than two points (ncc<5) is skipped.
If No(kk) < 1000 Then No(kk) = 1001
If No(kk) > 2999 Then
GoTo 133
End If
ncc = ncc + 3
133:
Next kk
If ncc < 5 Then i = In2 - 1 : GoTo 132

ReDim Po_li(ncc)
k = 0
For kk = In1 To In2
If No(kk) > 2999 Then
GoTo 134
End If
If k * 3 + 2 > ncc Then
GoTo 134
End If
Po_li(k * 3) = KoordX(kk)
Po_li(k * 3 + 1) = KoordY(kk)
Po_li(k * 3 + 2) = 0
k = k + 1
134:
Next kk
polyObj2 = ThisDrawing.ModelSpace.AddPolyline(Po_li)
polyObj2.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt040
polyObj2.TrueColor = Color


tort = Nse(In1)
If tort < 1 Then tort = 1
Color_GEN.SetRGB(0, 0, 255)
Color.SetRGB(255, 0, 0)
sd = 0.4
' Nse(i) here is the run's last point. Offsets at Priv and at Priv+Shir, divided by 1000, are
' drawn, and any offset under 0.001 is skipped.
For ij = 0 To Stroi_Nctr

If Nse(i) <> Stroi_nse(ij) Then GoTo 67


sd = (Stroi_Priv(ij) * 0.001)
If Abs(sd) < 0.001 Then GoTo 266
OffLine = CType(polyObj2.Offset(sd), Object())(0)
OffLine.TrueColor = Color
OffLine.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt070
266:
sd = Val(Stroi_Priv(ij)) + Val(Stroi_Shir(ij))
sd = sd * 0.001
If Abs(sd) < 0.001 Then GoTo 67
OffLine = CType(polyObj2.Offset(sd), Object())(0)
OffLine.TrueColor = Color
OffLine.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt070
67:
Next ij
Color.SetRGB(255, 0, 255)

Color.SetRGB(0, 0, 255)
' Each matching pipe record draws its outer edge at Priv, plus two lines at Priv±Dia in Color_GEN.
For io = 0 To tryb_Nctr
If Nse(i) <> tryb_nse(io) Then GoTo 68

'2-е отрисовка внутрение и внешние габариты ТРУБЫ
'2.1 Наружный
sd = Val(tryb_Priv(io)) * 0.001
If Abs(sd) < 0.001 Then GoTo 269
OffLine = CType(polyObj2.Offset(sd), Object())(0)
OffLine.TrueColor = Color
OffLine.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
269:
Color_GEN.SetRGB(0, 255, 255)
sd = (Val(tryb_Priv(io)) + Val(tryb_Dia(io))) * 0.001
If Abs(sd) < 0.001 Then GoTo 270
OffLine = CType(polyObj2.Offset(sd), Object())(0)
OffLine.TrueColor = Color_GEN
OffLine.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt005

270:
sd = (Val(tryb_Priv(io)) - Val(tryb_Dia(io))) * 0.001
If Abs(sd) < 0.001 Then GoTo 68


OffLine = CType(polyObj2.Offset(sd), Object())(0)
OffLine.TrueColor = Color_GEN
OffLine.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt005


68:
Next io
Color.SetRGB(255, 0, 0)
' Stepping by 3 walks the x,y,z triples. Each pair of adjacent vertices gets a dimension placed 10
' units from its midpoint, and coincident pairs are skipped.
For j = 0 To ncc - 5 Step 3
Tw1(0) = Po_li(j)
Tw1(1) = Po_li(j + 1)
Tw2(0) = Po_li(j + 3)
Tw2(1) = Po_li(j + 4)
If Tw1(0) = Tw2(0) And Tw1(1) = Tw2(1) Then GoTo 117
lineObj = ThisDrawing.ModelSpace.AddLine(Tw1, Tw2)
Ygol = lineObj.Angle
segLen = lineObj.length
lineObj.Delete()

Tw3(0) = (Tw1(0) + Tw2(0)) * 0.5 + 10 * Math.Cos(Ygol + Pi0 / 4)
Tw3(1) = (Tw1(1) + Tw2(1)) * 0.5 + 10 * Math.Sin(Ygol + Pi0 / 4)
   Dim dimObj As Autodesk.AutoCAD.Interop.Common.AcadDimAligned
dimObj = ThisDrawing.ModelSpace.AddDimAligned(Tw1, Tw2, Tw3)
dimObj.TextHeight = 2
dimObj.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt020
dimObj.Arrowhead1Type = Autodesk.AutoCAD.Interop.Common.AcDimArrowheadType.acArrowArchTick
dimObj.Arrowhead2Type = Autodesk.AutoCAD.Interop.Common.AcDimArrowheadType.acArrowArchTick
   dimObj.TextRotation = Ygol
dimObj.PrimaryUnitsPrecision = Autodesk.AutoCAD.Interop.Common.AcDimPrecision.acDimPrecisionOne
dimObj.TrueColor = Color


117:
Next j
In1 = In2
i = In2 - 1
132:
Next

' Each point is passed the angle of its outgoing segment. The last point reuses the angle of the
' previous segment.
Call Profil.сооружения_ввод()
For i = 1 To Nz


If i = Nz Then
Tw0(0) = KoordX(i)
Tw0(1) = KoordY(i)
GoTo 45
End If
      Tw1(0) = KoordX(i)
      Tw1(1) = KoordY(i)
    
      Tw2(0) = KoordX(i + 1)
      Tw2(1) = KoordY(i + 1)
Tw0(0) = Tw1(0)
Tw0(1) = Tw1(1)
lineObj = ThisDrawing.ModelSpace.AddLine(Tw1, Tw2)
Ygol = lineObj.Angle
lineObj.Delete()
45:
Нарисовать_СООРУЖЕНИЯ(Ygol, i)

Next
End Sub

End Module
End Namespace
