' Manages where each cross-section type applies along a road route and draws cross-sections and
' surface lines in AutoCAD from that data. On load it fills the combo box with type names from an
' XML file, reads the list of section stations and names through readSechPoperechnikov, and loads
' the red-ground profile into L_R/Z_R. Button2 inserts or updates a station/name pair in the Sech_
' arrays, keeps them sorted by station, and rewrites the .dli file that ListBox1 mirrors. Button4
' and Button3 load element widths and slopes with ReadBazyPoperechnikov and per-station increments
' with ReadBazyPoperechnikov_N, then call PiketTrassy over a station range. Button5 reads the
' point file written during Button4 back in and draws lines between consecutive cross-sections and
' between points at whole-number elevations. All steps share module-level arrays (current points
' X_L/X_P, previous points X0_L/X0_P, widths, slopes), so a read routine must run before the call
' that uses its values.
Imports System.Math
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D

Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices


Imports Autodesk.AutoCAD.Runtime

Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.GraphicsInterface

Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Imports Microsoft.Win32
Imports Autodesk.AutoCAD.Windows

''' <summary>
''' Nearly all state lives in shared module-level variables rather than in the form, so handlers
''' depend on what earlier handlers and routines left in them.
''' </summary>
Public Class frmPoperechnik
    ''' <summary>
    ''' The active MDI document is looked up on every access, so after a call that opens or switches
    ''' drawings, later uses act on the new drawing.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As AcadDocument
        Get
            Return Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.GetAcadDocument()
        End Get
    End Property
    Private Sub frmPoperechnik_Load(sender As Object, e As EventArgs) Handles Me.Load
        Nastroyka()
        ' The element counts start at the array capacity; ReadBazyPoperechnikov resets them to the
        ' real counts of the type it reads.
        K_Polos_P = 50
        K_Polos_l = 50

        ' Every per-element array gets slots 0..50; the loops use 1..50, and element numbers taken
        ' from the XML index these arrays directly, so those numbers must stay within 1..50.
        ReDim X_L(0 To 50)
        ReDim Y_L(0 To 50)
        ReDim Z_L(0 To 50)
        ReDim Z_hat_L(0 To 50)

        ReDim X_P(0 To 50)
        ReDim Y_P(0 To 50)
        ReDim Z_P(0 To 50)
        ReDim Z_hat_P(0 To 50)

        ReDim X0_L(0 To 50)
        ReDim Y0_L(0 To 50)
        ReDim Z0_L(0 To 50)

        ReDim X0_P(0 To 50)
        ReDim Y0_P(0 To 50)
        ReDim Z0_P(0 To 50)

        ReDim Dor_Haim_L(0 To 50)
        ReDim Dor_Haim_P(0 To 50)
        ReDim Dor_Uklon_L(0 To 50)
        ReDim Dor_Uklon_P(0 To 50)
        ReDim Dor_VertRazm_L(0 To 50)
        ReDim Dor_VertRazm_P(0 To 50)

        ReDim PrivyazkiL(0 To 50)
        ReDim PrivyazkiP(0 To 50)

        ReDim Dor_Uklon_L_N(0 To 50)
        ReDim Dor_Uklon_P_N(0 To 50)

        ReDim PrivyazkiL_N(0 To 50)
        ReDim PrivyazkiP_N(0 To 50)


        ReDim Dl_L(0 To 50)
        ReDim Dl_P(0 To 50)
        ReDim Ugol_L(0 To 50)
        ReDim Ugol_P(0 To 50)

        ' If either XML file is missing, a template Дорога.mdb is copied into the working folder
        ' when none is there, the user is told to fill its two tables, and loading stops with the
        ' combo box and list left empty.
        If Dir$(DirR & "НаименованияСеченийПоперечников.xml") = "" Or Dir$(DirR & "Sechen_Dor_elm.xml") = "" Then
            If Dir$(DirR & "Дорога.mdb") = "" Then
                FileCopy(Disk & "\Dorogi\bas\" & Ru & "\Дорога.mdb", DirR & "Дорога.mdb")
            End If
            Dim k As Object = MsgBox("Не заполнена база данных по сечениям Дорога.mdb" & vbCrLf &
                                     "Средствами Access MSOfice открыть в рабочем каталоге  базу данных Дорога.mdb" & vbCrLf &
                                     "Заполнить таблицы 'НаименованияСеченийПоперечников' и  'Sechen_Dor_elm'" & vbCrLf &
                                     "Созданная база сечений может переходить из объекта в объект, пополняясь новыми  данными." & vbCrLf, vbOKOnly + vbDefaultButton1, "ИНЖКАД дороги")
            Exit Sub
        End If

        Me.Text = "Поперечники  " & Names


        Dim nom As Integer, nom1 As Integer

        ' File number 1 is reused by the XML reader and the profile reader below, so it is closed
        ' before they run.
        FileOpen(1, DirR & "НаименованияСеченийПоперечников.xml", OpenMode.Input)

        Dim Stroka As String, Name_Sech As Object
        Do While Not EOF(1)
            Stroka = LineInput(1)
            ' Each line is handled on its own, and the text between the first '>' and the first
            ' '</' is taken as the name: for "<T>AB</T>", nom is 4 and nom1 is 6, giving "AB". An
            ' empty element has nom equal to nom1 and is skipped.
            If InStr(Stroka, "<НаименованиеСечения>") = 0 Then Continue Do
            nom = InStr(1, Stroka, ">") + 1
            nom1 = InStr(1, Stroka, "</")
            If nom = nom1 Then Continue Do
            Name_Sech = Mid(Stroka, nom, nom1 - nom)
            ComboBox2.Items.Add(Name_Sech)
        Loop
        FileClose(1)

        ' readSechPoperechnikov checks N_tras and uses Dlin_B, so it has to follow readDor and the
        ' route check.
        Load_Surface()
        readDor()
        If N_tras < 1 Then
            MsgBox("Не заданы участки дороги " & Names)
            Exit Sub
        End If
        ' PiketTrassy works on shared state, so Pas is set to 1 before the "KPL" call.
        PiketTrassy("Zmin")
        Pas = 1
        PiketTrassy("KPL")

        readSechPoperechnikov()

        ' A station is shown as the integer station plus its fraction: Npic 12 with Dlin 0.35
        ' appears as 12.35.
        TextBox3.Text = String.Format("{0:0.00}", Sech_Npic(1) + Sech_Dlin(1))
        ComboBox2.Text = Sech_Name(1)
        ListBox1.Items.Clear()
        For i = 1 To Sech_kol
            ListBox1.Items.Add(String.Format("{0:n2}", Sech_Npic(i) + Sech_Dlin(i)) + vbTab + ": " & Sech_Name(i))
        Next

        ' The profile file holds a count Jmm followed by Jmm pairs of distance and elevation; the
        ' arrays get five spare slots. Without the file, loading ends after the section list is
        ' filled.
        If Dir$(DirR & Names & "_Profi_Kr_Zemlya.dli") = "" Then
            Dim k As Object = MsgBox("Не построен профиль дороги. Поэтому нет красной земли. Построение поперечников невозможно!", vbCritical, "ИНЖКАД.Дороги")
            Exit Sub
        End If
        FileOpen(1, DirR & Names & "_Profi_Kr_Zemlya.dli", OpenMode.Input)
        Input(1, Jmm)
        ReDim L_R(Jmm + 5)
        ReDim Z_R(Jmm + 5)
        For i = 1 To Jmm

            Input(1, L_R(i))
            Input(1, Z_R(i))
        Next
        FileClose(1)
        ' Zero matches the CheckBox11 mode that CheckBox1_CheckedChanged switches away from.
        PrPov2 = 0

    End Sub

    ''' <summary>
    ''' Hides the form, asks for a point, finds the nearest route point, labels its station and puts
    ''' it in TextBox3. Any error, such as one raised by the point prompt, jumps to label 1 so the
    ''' form is shown again.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Hide()
        On Error GoTo 1

        OpenPodDwg()
        Nnn_b = ThisDrawing.ModelSpace.Count
        Call RisOci()
111:
        Dim Xa As Double, Nn As Integer, j As Object, L As Object = "" & vbCrLf & "Укажите точку оси  :"
        T1 = ThisDrawing.Utility.GetPoint(, L)
        tw1(0) = T1(0) : tw1(1) = T1(1) : tw1(2) = 0
        ' A pick exactly at the origin is treated as no pick, and the prompt repeats.
        If tw1(0) = 0 And tw1(1) = 0 Then GoTo 111

        ' Nearest-point search over X_pic/Y_pic for stations 1..Int(Dlin_B)+1. Nn becomes the
        ' index less one, and the search stops early once a point is closer than about one unit.
        ' The station is Nn plus the distance: if point 13 is nearest at 0.4, the station is 12.4.
        Pas = 1
        Xa = 10000
        jm = Int(Dlin_B) + 1
        For i = 1 To jm
            j = Sqrt((tw1(0) - X_pic(i)) ^ 2 + (tw1(1) - Y_pic(i)) ^ 2)
            If j < Xa Then
                Xa = j : Nn = i - 1
                If Xa < (Pas - 0.001) Then Exit For
            End If
        Next i
28:
        DeltaL = 15 : DeltaP = 5
        Pas = Nn + Xa
        ' A station past the route length ends the handler here.
        If Pas > Dlin_B Then Exit Sub

        PiketTrassy("PerpKoci")

        ' tw3 is read from shared state after the "PerpKoci" call; the label has a text height of
        ' 3.
        Dim t10 As Autodesk.AutoCAD.Interop.Common.AcadText = ThisDrawing.ModelSpace.AddText(String.Format("{0:n2}", Nn + Xa), tw3, 3)

        TextBox3.Text = String.Format("{0:0.00}", Nn + Xa)

1:
999:
        Me.Show()
    End Sub

    ''' <summary>
    ''' Adds a section at the station in TextBox3 with the name in the combo box, or renames the
    ''' section already at that station, then saves the whole list.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim K As Object, K1 As Double, K2 As Integer, i As Integer
        Dim n1 As Double = Val(TextBox3.Text)
        If ComboBox2.Text = "" Then
            K = MsgBox("Для сечения не задано имя поперечника из базы поперечников", MsgBoxStyle.Critical, "ИНЖКАД.Дороги")
            Exit Sub
        End If

        ' A station within 0.01 of an existing one counts as the same section, and only its entry
        ' is rewritten.
        For i = 1 To Sech_kol
            If Abs(n1 - Sech_Npic(i) - Sech_Dlin(i)) < 0.01 Then GoTo 111
        Next
        ' Finds the first entry from the second onward whose station is larger than n1. K2 and k2
        ' are the same variable. If none is larger, the loop ends with k2 = Sech_kol + 1 and the
        ' entry is appended. Example: stations 0, 100.5, 250 and n1 = 120 give i = 3, so 250 moves
        ' to slot 4.
        For k2 = 2 To Sech_kol
            K1 = Sech_Npic(k2) + Sech_Dlin(k2)
            If n1 < K1 Then
                Exit For
            End If
        Next
        i = k2

        ' Entries are shifted from the end down to i + 1 so none is overwritten before it is
        ' copied.
        Sech_kol = Sech_kol + 1
        For k2 = Sech_kol To i + 1 Step -1
            Sech_Npic(k2) = Sech_Npic(k2 - 1)
            Sech_Dlin(k2) = Sech_Dlin(k2 - 1)
            Sech_Name(k2) = Sech_Name(k2 - 1)
        Next
111:
        ' The station is split into integer and fractional parts: 120.37 becomes Npic 120 and Dlin
        ' about 0.37.
        Sech_Npic(i) = Int(n1) : Sech_Dlin(i) = n1 - Int(n1)
        Sech_Name(i) = ComboBox2.Text

        ListBox1.Items.Clear()
        For k1 = 1 To Sech_kol

            ListBox1.Items.Add(String.Format("{0:n2}", Sech_Npic(k1) + Sech_Dlin(k1)) + " : " & Sech_Name(k1))
        Next

        ' Each section is written as a line with its integer station and two-decimal fraction,
        ' followed by the quoted name. readSechPoperechnikov reads these back as triples with
        ' Input.
        FileOpen(1, DirR & Names & "_SechenPoperecnnikov.dli", OpenMode.Output)

        For k1 = 1 To Sech_kol
            PrintLine(1, String.Format("{0:0}", Sech_Npic(k1)), String.Format("{0:n2}", Sech_Dlin(k1)))
            Write(1, Sech_Name(k1))
        Next
        FileClose(1)


    End Sub
    ''' <summary>
    ''' Capture is true only while this box holds the mouse, so the programmatic change to the other
    ''' box does not run that box's logic in turn. The two boxes act as an exclusive pair, with
    ''' PrPov2 recording the choice.
    ''' </summary>
    Private Sub CheckBox11_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox11.CheckedChanged
        If CheckBox11.Capture = True Then
            CheckBox1.Checked = False
            PrPov2 = 0
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Capture = True Then
            CheckBox11.Checked = False
            PrPov2 = 1
        End If
    End Sub


    ''' <summary>
    ''' Builds road-surface points segment by segment between consecutive sections and writes them
    ''' to the .mpl file that Button5 reads.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Sloi_Active(Names & "_ПоверхностьДороги")
        readDor()
        PrPov = 1
        ' RisPovDorogi writes each section to NomR; file 1 stays free for the section base.
        NomR = 2
        FileOpen(NomR, DirR & Names & "_ToчкиДорогиRelyef.mpl", OpenMode.Output)
        Dim i As Integer, sech_k As Integer
        il = 0

        Dim K As Object
        If Sech_Name(1) = "" Then
            K = MsgBox("Для сечения не задано имя поперечника из базы поперечников", MsgBoxStyle.Critical, "ИНЖКАД.Дороги")
            FileClose(NomR) : Exit Sub
        End If
        ' Each pass covers the stretch from section sech_k to section sech_k + 1, so the last
        ' section only serves as an end point.
        For sech_k = 1 To Sech_kol - 1

            ' The increments are cleared so that a stretch whose type does not change keeps
            ' constant widths and slopes.
            For i = 1 To 50
                Dl_L(i) = 0
                Ugol_L(i) = 0
            Next
            For i = 1 To 50
                Dl_P(i) = 0
                Ugol_P(i) = 0
            Next

            If Sech_Name(sech_k) = "" Then
                K = MsgBox("Для сечения не задано имя поперечника из базы поперечников", MsgBoxStyle.Critical, "ИНЖКАД.Дороги")
                FileClose(NomR) : Exit Sub
            End If
            ' On the first pass this compares against slot 0. A type is re-read only when the name
            ' changes, otherwise the arrays still hold it. ReadBazyPoperechnikov_N also ends with
            ' the current type loaded.
            If Sech_Name(sech_k) <> Sech_Name(sech_k - 1) Then
                ReadBazyPoperechnikov(sech_k)
            End If
            If Sech_Name(sech_k) <> Sech_Name(sech_k + 1) Then
                ReadBazyPoperechnikov_N(sech_k + 1)
            End If

            If K_Polos_P + K_Polos_L = 0 Then
                MsgBox("Не заполнена база сечений поперечников")
                FileClose(NomR) : Exit Sub
            End If

            ' Each stretch ends one station before the next section's integer station so boundary
            ' stations are not produced twice. The last stretch includes its end: sections at 0,
            ' 100 and 250 give 0..99 and 100..250.
            N_pic1 = Sech_Npic(sech_k)
            N_pic2 = Sech_Npic(sech_k + 1) - 1
            If sech_k = (Sech_kol - 1) Then N_pic2 = Sech_Npic(sech_k + 1)


            Pas = 1
            ' Every station from the segment's start, as Button3 sets it for its interval sheet.
            Nnn = 1

            PiketTrassy("PerpKoci_Multi_n1_n2")


        Next
        FileClose(1)
        FileClose(2)
    End Sub

    ''' <summary>
    ''' Draws lines in 3D between each cross-section's points and the matching points of the
    ''' previous one, then joins the places where whole-number elevations fall between consecutive
    ''' records.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Sloi_Active(Names & "_Рельеф")
        ClearChert(1)
        readDor()

        ' These arrays are sized from jm as it stands when the handler runs; the first index
        ' allows element lines up to 10 only.
        Dim ZB(0 To jm) As Object, XB(0 To jm) As Object, YB(0 To jm) As Object
        Dim X(10, 0 To jm) As Object, Y(10, 0 To jm) As Object, Z(10, 0 To jm) As Object
        Dim X2(10, 0 To jm) As Object, Y2(10, 0 To jm) As Object, Z2(10, 0 To jm) As Object

        Dim Cht_ras(10) As Integer, Cht_ras2(10) As Integer
        Dim Izm_s As Double

        Dim k As Integer, k1 As Integer, Cht_ras_osi As Integer
        Nnn_b = ThisDrawing.ModelSpace.Count
        FileOpen(1, DirR & Names & "_ToчкиДорогиRelyef.mpl", OpenMode.Input)
        Dim i As Integer

        il = 0 : Jmm = 0
        Color.SetRGB(192, 0, 0)

        ' Each record holds the axis X, Y, Z, then the left count and left points, then the right
        ' count and right points.
        Do While Not EOF(1)

            Input(1, X_osi) : Input(1, Y_osi) : Input(1, Z_Osi)
            Input(1, K_Polos_l)

            For i = 1 To K_Polos_l
                Input(1, X_L(i))
                Input(1, Y_L(i))
                Input(1, Z_L(i))
                ' On the first record no previous points exist yet, so its points are only stored.
                If il = 0 Then Continue For
                tw1(0) = X_L(i) : tw1(1) = Y_L(i) : tw1(2) = Z_L(i)
                tw2(0) = X0_L(i) : tw2(1) = Y0_L(i) : tw2(2) = Z0_L(i)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.TrueColor = Color : lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt040

            Next

            Input(1, K_Polos_P)
            For i = 1 To K_Polos_P
                Input(1, X_P(i)) : Input(1, Y_P(i)) : Input(1, Z_P(i))
                If il = 0 Then Continue For
                tw1(0) = X_P(i) : tw1(1) = Y_P(i) : tw1(2) = Z_P(i)
                tw2(0) = X0_P(i) : tw2(1) = Y0_P(i) : tw2(2) = Z0_P(i)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

                lineLi.TrueColor = Color : lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt040
            Next

            If il = 0 Then GoTo 33

            ' If the axis elevations of two consecutive records share an integer part, no whole
            ' value lies between them. Otherwise the closer of the two integer parts is chosen:
            ' 101.8 then 102.3 give rs1 = 0.5 for 102 and rs2 = 2.1 for 101, so 102 is chosen.
            ' Izm_s is then (102-101.8)/(102.3-101.8) = 0.4 of the way from the previous record.
            ' Only one value is taken per pair of records.
            If Int(Z_Osi) = Int(Z0_Osi) Then GoTo 22
            Jmm = Jmm + 1
            Cht_ras_osi = Int(Z_Osi)
            Dim z22 As Integer = Int(Z0_Osi)
            Dim rs1 As Double = Abs(Cht_ras_osi - Z_Osi) + Abs(Cht_ras_osi - Z0_Osi)
            Dim rs2 As Double = Abs(z22 - Z_Osi) + Abs(z22 - Z0_Osi)
            ZB(Jmm) = Int(Z_Osi)

            If rs1 > rs2 Then
                ZB(Jmm) = Int(Z0_Osi)
            End If
            Izm_s = (ZB(Jmm) - Z0_Osi) / (Z_Osi - Z0_Osi)

            XB(Jmm) = X0_osi + Izm_s * (X_osi - X0_osi)
            YB(Jmm) = Y0_osi + Izm_s * (Y_osi - Y0_osi)

22:
            ' The same test runs on every left element line except the last. Cht_ras(i) counts the
            ' whole-value points found on line i across all records, and here the fraction is also
            ' multiplied by the plan distance s.
            For i = 1 To K_Polos_l - 1

                Dim X22 As Integer = Int(Z_L(i))
                z22 = Int(Z0_L(i))
                If X22 = z22 Then Continue For

                Cht_ras(i) = Cht_ras(i) + 1

                rs1 = Abs(X22 - Z_L(i)) + Abs(X22 - Z0_L(i))
                rs2 = Abs(z22 - Z_L(i)) + Abs(z22 - Z0_L(i))
                Z(i, Cht_ras(i)) = Int(Z_L(i))
                If rs1 > rs2 Then
                    Z(i, Cht_ras(i)) = Int(Z0_L(i))
                End If
                Dim s As Double = Sqrt((X_L(i) - X0_L(i)) ^ 2 + (Y_L(i) - Y0_L(i)) ^ 2)
                Izm_s = s * (Z(i, Cht_ras(i)) - Z0_L(i)) / (Z_L(i) - Z0_L(i))
                X(i, Cht_ras(i)) = X0_L(i) + Izm_s * (X_L(i) - X0_L(i))
                Y(i, Cht_ras(i)) = Y0_L(i) + Izm_s * (Y_L(i) - Y0_L(i))

            Next i

            ' The same test runs on the right element lines, with their counts kept in Cht_ras2.
            For i = 1 To K_Polos_P - 1

                Dim X22 As Integer = Int(Z_P(i))
                z22 = Int(Z0_P(i))
                If X22 = z22 Then Continue For

                Cht_ras2(i) = Cht_ras2(i) + 1

                rs1 = Abs(X22 - Z_P(i)) + Abs(X22 - Z0_P(i))
                rs2 = Abs(z22 - Z_P(i)) + Abs(z22 - Z0_P(i))
                Z2(i, Cht_ras2(i)) = Int(Z_P(i))
                If rs1 > rs2 Then
                    Z2(i, Cht_ras2(i)) = Int(Z0_P(i))
                End If
                If rs1 > rs2 Then
                    Z(i, Cht_ras(i)) = Int(Z0_L(i))
                End If

                Dim s As Double = Sqrt((X_P(i) - X0_P(i)) ^ 2 + (Y_P(i) - Y0_P(i)) ^ 2)
                Izm_s = s * (Z2(i, Cht_ras2(i)) - Z0_P(i)) / (Z_P(i) - Z0_P(i))
                X2(i, Cht_ras2(i)) = X0_P(i) + Izm_s * (X_P(i) - X0_P(i))
                Y2(i, Cht_ras2(i)) = Y0_P(i) + Izm_s * (Y_P(i) - Y0_P(i))

            Next i

33:

            ' The current record becomes the previous one for the next comparison.
            For i = 1 To K_Polos_P
                X0_P(i) = X_P(i) : Y0_P(i) = Y_P(i) : Z0_P(i) = Z_P(i)
            Next
            X0_osi = X_osi : Y0_osi = Y_osi : Z0_Osi = Z_Osi
            For i = 1 To K_Polos_l
                X0_L(i) = X_L(i) : Y0_L(i) = Y_L(i) : Z0_L(i) = Z_L(i)
            Next
            il = il + 1
        Loop
        FileClose(1)
        Color.SetRGB(192, 0, 0)

        ' I5/I6 hold, for each element line, the position where the search resumes, so each point
        ' found is joined only once and in record order.
        Dim I5(10) As Object, I6(10) As Object
        For i = 1 To 10
            I5(i) = 1 : I6(i) = 1
        Next

        ' For each axis point, a path is drawn outward across the left element lines in order,
        ' joining points with the same whole elevation. A line with no match is passed over and
        ' the path continues from the last joined point. The walk stops at the first line with no
        ' points at all.
        For k = 1 To Jmm
            tw1(0) = XB(k) : tw1(1) = YB(k) : tw1(2) = ZB(k)
            For k1 = 1 To 10
                If (Cht_ras(k1)) = 0 Then Exit For
                For i = I5(k1) To Cht_ras(k1)
                    If Z(k1, i) = Int(ZB(k)) Then GoTo 1
                Next
                GoTo 11
1:
                tw2(0) = X(k1, i) : tw2(1) = Y(k1, i)
                tw1(2) = Z(k1, i)

                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.TrueColor = Color : lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030

                tw1(0) = tw2(0) : tw1(1) = tw2(1) : tw1(2) = tw2(2)
                I5(k1) = i + 1
11:
            Next k1
            ' The right side starts again from the axis point.
            tw1(0) = XB(k) : tw1(1) = YB(k) : tw1(2) = ZB(k)

            For k1 = 1 To 10
                If (Cht_ras2(k1)) = 0 Then Exit For
                For i = I6(k1) To Cht_ras2(k1)
                    If Z2(k1, i) = Int(ZB(k)) Then GoTo 2
                Next
                GoTo 12
2:
                tw2(0) = X2(k1, i) : tw2(1) = Y2(k1, i)
                tw1(2) = Z2(k1, i)

                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.TrueColor = Color : lineLi.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030

                tw1(0) = tw2(0) : tw1(1) = tw2(1) : tw1(2) = tw2(2)
                I6(k1) = i + 1

12:
            Next k1
        Next k
        Call RisOci()


    End Sub

    ''' <summary>
    ''' Removes everything on the relief layer and the road-surface layer of the current road. Layer
    ''' is read through late binding.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        For Each objObj As AcadObject In ThisDrawing.ModelSpace
            If CObj(objObj).Layer = Names & "_Рельеф" Then
                objObj.Delete()
            End If
        Next
        For Each objObj As AcadObject In ThisDrawing.ModelSpace

            If CObj(objObj).Layer = Names & "_ПоверхностьДороги" Then
                objObj.Delete()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets per-station increments that change the widths and slopes of section i-1 into those of
    ''' section i. Example: a left width of 3.5 that becomes 3.75 over 50 stations gives Dl_L =
    ''' 0.005, and slopes of 20 and 40 per mille give Ugol_L = 0.0004.
    ''' </summary>
    Private Sub ReadBazyPoperechnikov_N(ByVal i)
        ReadBazyPoperechnikov(i)
        ' The next type's widths and slopes are kept, then the current type is read back, so the
        ' transition runs from the current type's values to the next one's.
        PrivyazkiL_N = PrivyazkiL.Clone() : PrivyazkiP_N = PrivyazkiP.Clone() : Dor_Uklon_L_N = Dor_Uklon_L.Clone() : Dor_Uklon_P_N = Dor_Uklon_P.Clone()
        ReadBazyPoperechnikov(i - 1)
        Dim i_1 As Object, i_dl As Double, K_Polos As Object

        i_1 = i - 1
        ' The stretch length is the difference between the two full stations. A length of zero
        ' leaves the increments as the caller set them.
        i_dl = Sech_Npic(i_1 + 1) + Sech_Dlin(i_1 + 1) - (Sech_Npic(i_1) + Sech_Dlin(i_1))

        If i_dl = 0 Then Exit Sub

        ' A last element named "Откос" gets no increment. The counts come from the read of section
        ' i-1, so elements that only the next type has get no increment.
        K_Polos = K_Polos_l
        If Dor_Haim_L(K_Polos_l) = "Откос" Then K_Polos = K_Polos_l - 1

        For i = 1 To K_Polos
            Dl_L(i) = (PrivyazkiL_N(i) - PrivyazkiL(i)) / i_dl
            Ugol_L(i) = (Dor_Uklon_L_N(i) - Dor_Uklon_L(i)) / i_dl
        Next

        K_Polos = K_Polos_P
        If Dor_Haim_P(K_Polos_P) = "Откос" Then K_Polos = K_Polos_P - 1

        For i = 1 To K_Polos

            Dl_P(i) = (PrivyazkiP_N(i) - PrivyazkiP(i)) / i_dl
            Ugol_P(i) = (Dor_Uklon_P_N(i) - Dor_Uklon_P(i)) / i_dl
        Next

    End Sub

    ''' <summary>
    ''' Scans the element XML for records whose section-name line equals Sech_Name(m) and fills the
    ''' shared element arrays. Scanning goes on to the end of the file, so every record with that
    ''' name adds its elements. Slots that the type does not list keep values from earlier reads.
    ''' </summary>
    Private Sub ReadBazyPoperechnikov(ByVal m As Integer)
        Dim nom As Integer, nom1 As Integer, nEl As Integer = 0
        Dim nEl0 As Integer = 0
        Dim i As Integer


        FileOpen(1, DirR & "Sechen_Dor_elm.xml", OpenMode.Input)
        K_Polos_l = 0 : K_Polos_P = 0
        Do While Not EOF(1)
            Stroka = LineInput(1)

            nom = InStr(1, Stroka, ">") + 1
            nom1 = InStr(1, Stroka, "</")
            If nom = nom1 Then Continue Do
            If InStr(Stroka, "<НаименованиеСечения>") = 0 Then Continue Do
            If Sech_Name(m) <> Mid(Stroka, nom, (nom1 - nom)) Then Continue Do
            ' After a matching name line, at most 10 more lines are read. The closing
            ' </Sechen_Dor_elm> tag or an empty element ends the record, and the outer loop
            ' ignores lines left over.
            For i = 1 To 10

                Stroka = LineInput(1)

                If InStr(1, Stroka, "</Sechen_Dor_elm>") <> 0 Then Exit For
                nom = InStr(1, Stroka, ">") + 1
                nom1 = InStr(1, Stroka, "</")
                If nom = nom1 Then Exit For

                ' The sign of the element number gives the side, positive for right and negative
                ' for left, and its absolute value gives the slot. Each number line adds one to
                ' that side's count; a zero adds nothing and its fields are not stored.
                If InStr(1, Stroka, "<NэлементаСечения>") <> 0 Then
                    nEl = Int(Mid(Stroka, nom, (nom1 - nom)))
                    nEl0 = Abs(nEl)
                    If nEl > 0 Then K_Polos_P = K_Polos_P + 1 Else If nEl < 0 Then K_Polos_l = K_Polos_l + 1
                Else
                    If InStr(1, Stroka, "<НаимЭлемента>") <> 0 Then
                        If nEl > 0 Then
                            Dor_Haim_P(nEl0) = Mid(Stroka, nom, (nom1 - nom))
                            Continue For
                        ElseIf nEl < 0 Then
                            Dor_Haim_L(nEl0) = Mid(Stroka, nom, (nom1 - nom))
                            Continue For
                        End If
                    End If
                    If InStr(1, Stroka, "<ДлинаЭлемента>") <> 0 Then
                        If nEl > 0 Then
                            PrivyazkiP(nEl0) = Val(Mid(Stroka, nom, (nom1 - nom)))
                            Continue For
                        ElseIf nEl < 0 Then
                            PrivyazkiL(nEl0) = Val(Mid(Stroka, nom, (nom1 - nom)))
                            Continue For
                        End If
                    End If

                    ' Slopes are stored in per-mille units in the file and divided by 1000 here,
                    ' so 20 becomes 0.02.
                    If InStr(1, Stroka, "<Уклон>") <> 0 Then
                        If nEl > 0 Then
                            Dor_Uklon_P(nEl0) = Val(Mid(Stroka, nom, (nom1 - nom))) / 1000
                            Continue For
                        ElseIf nEl < 0 Then
                            Dor_Uklon_L(nEl0) = Val(Mid(Stroka, nom, (nom1 - nom))) / 1000
                            Continue For
                        End If
                    End If
                    If InStr(1, Stroka, "<ВеличинаВертСкач>") <> 0 Then
                        If nEl > 0 Then
                            Dor_VertRazm_P(nEl0) = Val(Mid(Stroka, nom, (nom1 - nom)))
                        ElseIf nEl < 0 Then
                            Dor_VertRazm_L(nEl0) = Val(Mid(Stroka, nom, (nom1 - nom)))
                        End If
                    End If
                End If
            Next i
        Loop
        FileClose(1)

    End Sub
    ''' <summary>
    ''' When Pri is nonzero, writes the axis segment and each element's previous point to file NomP.
    ''' In every case it then copies the current points into the previous ones, which later steps
    ''' compare against.
    ''' </summary>
    Private Sub WritePov(ByVal Pri As Integer)  ' Pri=1-открывающий конечный  поперечники

        Dim i As Integer, Stroka As String
        If Pri Then
            Stroka = X_osi & "," & Y_osi & "," & Z_Osi & "," & X0_osi & "," & Y0_osi & "," & Z0_Osi & "," & X0_L(1) & "," & Y0_L(1) & "," & Z0_L(1) & "," & X_L(1) & "," & Y_L(1) & "," & Z_L(1)
            PrintLine(NomP, Stroka)
            For i = 2 To K_Polos_l

                Stroka = X_L(i - 1) & "," & Y_L(i - 1) & "," & Z_L(i - 1) & "," & X0_L(i - 1) & "," & Y0_L(i - 1) & "," & Z0_L(i - 1) & "," & X0_L(i) & "," & Y0_L(i) & "," & Z0_L(i) & "," & X_L(i) & "," & Y_L(i) & "," & Z_L(i)
                PrintLine(NomP, X0_L(i) & "," & Y0_L(i) & "," & Z0_L(i))


            Next
            Stroka = X_osi & "," & Y_osi & "," & Z_Osi & "," & X0_osi & "," & Y0_osi & "," & Z0_Osi & "," & X0_P(1) & "," & Y0_P(1) & "," & Z0_P(1) & "," & X_P(1) & "," & Y_P(1) & "," & Z_P(1)
            PrintLine(NomP, Stroka)
            For i = 2 To K_Polos_P

                Stroka = X_P(i - 1) & "," & Y_P(i - 1) & "," & Z_P(i - 1) & "," & X0_P(i - 1) & "," & Y0_P(i - 1) & "," & Z0_P(i - 1) & "," & X0_P(i) & "," & Y0_P(i) & "," & Z0_P(i) & "," & X_P(i) & "," & Y_P(i) & "," & Z_P(i)
                PrintLine(NomP, X0_P(i) & "," & Y0_P(i) & "," & Z0_P(i))
            Next
        End If
        For i = 1 To K_Polos_P
            X0_P(i) = X_P(i) : Y0_P(i) = Y_P(i) : Z0_P(i) = Z_P(i)
        Next
        X0_osi = X_osi : Y0_osi = Y_osi : Z0_Osi = Z_Osi
        For i = 1 To K_Polos_l
            X0_L(i) = X_L(i) : Y0_L(i) = Y_L(i) : Z0_L(i) = Z_L(i)
        Next
    End Sub


    Private Sub WritePov_Yar()

        Dim i As Integer


        ' Writes the inner points of the left side, then the axis, then the inner points of the
        ' right side, one "X,Y,Z" per line; the first and last element on each side are left out.
        For i = 2 To K_Polos_l - 1

            PrintLine(NomP, X_L(i) & "," & Y_L(i) & "," & Z_L(i))


        Next


        PrintLine(NomP, X_osi & "," & Y_osi & "," & Z_Osi)

        For i = 2 To K_Polos_P - 1

            PrintLine(NomP, X_P(i) & "," & Y_P(i) & "," & Z_P(i))

        Next


    End Sub

    ''' <summary>
    ''' Writes only the current axis point as one "X,Y,Z" line to NomP.
    ''' </summary>
    Private Sub WriteProezd_Yar()
        Dim Stroka As String
        Stroka = X_osi & "," & Y_osi & "," & Z_Osi
        PrintLine(NomP, Stroka)
    End Sub

    ''' <summary>
    ''' Fills the Sech_ arrays from the saved .dli file. Without that file it sets up two sections,
    ''' one at station 0 and one at the route end: Dlin_B 1234.56 gives Npic 1234 and Dlin about
    ''' 0.56. Names are left as they are.
    ''' </summary>
    Private Sub readSechPoperechnikov()
        Dim K_t As Object
        Dim i As Integer

        If N_tras < 1 Then Exit Sub
        K_t = FreeFile()
        If Dir$(DirR & Names & "_SechenPoperecnnikov.dli") = "" Then

            For i = 1 To 50
                Sech_Npic(i) = 0
            Next i

            Sech_kol = 2 : Sech_Npic(1) = 0 : Sech_Dlin(1) = 0
            Sech_Npic(2) = Int(Dlin_B)
            Sech_Dlin(2) = Dlin_B - Int(Dlin_B) : Sech_kol = 2
            Exit Sub
        End If

        FileOpen(1, DirR & Names & "_SechenPoperecnnikov.dli", OpenMode.Input)

        Dim k As Integer = 1
        Input(1, Sech_Npic(k))

        Input(1, Sech_Dlin(k))
        Input(1, Sech_Name(k))

        ' The first section is moved to station 0 so that the list always starts at the route's
        ' beginning.
        If Sech_Npic(k) + Sech_Dlin(k) > 0 Then
            Sech_Npic(k) = 0 : Sech_Dlin(k) = 0
        End If
        GoTo 111

1:      k = k + 1
        Input(1, Sech_Npic(k))

        Input(1, Sech_Dlin(k))


        Input(1, Sech_Name(k))

        ' Reading continues while stations lie before the route end. The first station at or past
        ' it is clamped to Dlin_B, and reading stops. If the file ends earlier, the last station
        ' is kept as read.
        If Dlin_B > Sech_Npic(k) + Sech_Dlin(k) Then
111:
            If EOF(K_t) = False Then GoTo 1
        Else
            Sech_Npic(k) = Int(Dlin_B) : Sech_Dlin(k) = Dlin_B - Sech_Npic(k)
        End If

2:      FileClose(1)

        Sech_kol = k

    End Sub

    ''' <summary>
    ''' List items are added in Sech_ order, so list index + 1 is the array slot. When no item is
    ''' selected, the index is -1 and slot 0 is used.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim k As Object = ListBox1.SelectedIndex + 1
        TextBox3.Text = String.Format("{0:0.00}", Sech_Npic(k) + Sech_Dlin(k))
        ComboBox2.Text = Sech_Name(k)
    End Sub

    ''' <summary>
    ''' Draws the cross-section sheet in _Poperechniki.dwg. With CheckBox1 checked, one
    ''' cross-section is drawn at each section station. Otherwise cross-sections are drawn at the
    ''' TextBox7 interval over runs of sections that share a type. Both paths end with the totals
    ''' table.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        OpenNamesDwg("_Poperechniki.dwg")
        Sloi_Active("0")

        Mash_x = 5 : Mash_y = 5

        readDor()

        PrPov = 0
        Dim i As Integer, k As Integer

        If Dir$(DirR & Names & "_Profi_Kr_Zemlya.dli") = "" Then
            Dim Otvet As Object = MsgBox("Не построен профиль дороги. Поэтому нет красной земли. Построение поперечников не возможно!", vbCritical, "ИНЖКАД.Дороги")
            Exit Sub
        End If

        FileOpen(1, DirR & Names & "_Profi_Kr_Zemlya.dli", OpenMode.Input)

        Input(1, Jmm)

        ReDim L_R(Jmm)
        ReDim Z_R(Jmm)

        For i = 1 To Jmm

            Input(1, L_R(i))
            Input(1, Z_R(i))

        Next
        FileClose(1)

        tw1(0) = -90
        tw1(1) = 0 : tw1(2) = 0

        il = 0
        X_oci_poper = 0
        ' Sym_Nac_pop and Sym_Vie_pop are printed in the totals row at the end, so they start at
        ' zero for each sheet.
        N_pop = 0 : DLIna_c = 0 : Sym_Nac_pop = 0 : Sym_Vie_pop = 0

        ClearChertNull(5)
        If CheckBox1.Checked = False Then
        Else

            PrPov = 0

            For k = 1 To Sech_kol
                For i = 1 To 50
                    Dl_L(i) = 0
                    Ugol_L(i) = 0
                Next
                For i = 1 To 50
                    Dl_P(i) = 0
                    Ugol_P(i) = 0
                Next


                ' At k = 1 this compares against slot 0.
                If Sech_Name(k) <> Sech_Name(k - 1) Then
                    ReadBazyPoperechnikov(k)
                End If

                If K_Polos_P + K_Polos_l = 0 Then
                    MsgBox("Не заполнена база сечений поперечников")
                    Exit Sub
                End If

                ' The range spans one unit on each side of the section: station 120.37 gives
                ' 119.37 to 121.37. Station 0 uses LLotr(1) with Nnn = 1 instead.
                N_pic1 = Sech_Npic(k) + Sech_Dlin(k) - 1
                N_pic2 = Sech_Npic(k) + Sech_Dlin(k) + 1

                Pas = Sech_Npic(k) + Sech_Dlin(k)
                Nnn = 2
                If Pas = 0 Then Pas = LLotr(1) : Nnn = 1
                PiketTrassy("PerpKoci_Multi_n1_n2")
            Next
            GoTo 10
        End If
        ' A name placed after the last section makes the comparison below see a change at k =
        ' Sech_kol, so the final run is drawn.
        Sech_Name(Sech_kol + 1) = "SSSSS"
        ' The sheet has no transitions: the increments that the surface left are cleared.
        For i = 1 To 50
            Dl_L(i) = 0 : Ugol_L(i) = 0 : Dl_P(i) = 0 : Ugol_P(i) = 0
        Next

        ' Each run of sections with the same name is drawn from N_pic1 to one past the integer
        ' station of the run's last section. The next run starts at the following section's
        ' station with its type loaded. Names A, A, B at 0, 100 and 250 give 0..101 with A, then
        ' 250..251 with B.
        ReadBazyPoperechnikov(1)
        N_pic1 = 0
        Nnn = 1
        For k = 1 To Sech_kol

            If Sech_Name(k) = Sech_Name(k + 1) Then Continue For


            N_pic2 = (Sech_Npic(k)) + 1
            ' A message box with N_pic2 appears before each run, and drawing waits for the user.
            MsgBox("N_pic2=" + Str(N_pic2))
            ' The interval comes from TextBox7 through implicit conversion; text that is not
            ' numeric raises a conversion error.
            Pas = TextBox7.Text

            PiketTrassy("PerpKoci_Multi_n1_n2")
            N_pic1 = Sech_Npic(k + 1)
            If k + 1 <= Sech_kol Then ReadBazyPoperechnikov(k + 1)
        Next

10:
        ' Totals table: 11 vertical lines from x = -500 to -300, 20 units apart, run from y = 0
        ' down to YMIN_Tab - 10. A bottom line closes them, and the two sums are placed at x =
        ' -338 and -318.
        Dim ang_90 As Double = PI / 2

        tw1(0) = -500
        tw1(1) = 0
        tw2(0) = tw1(0) : tw2(1) = YMIN_Tab - 10

        For i = 1 To 11

            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            tw1(0) = tw1(0) + 20 : tw2(0) = tw1(0)
        Next
        tw1(0) = -500
        tw1(1) = YMIN_Tab - 10
        tw2(0) = tw2(0) - 20

        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

        tw2(0) = -500 + 2
        tw2(1) = YMIN_Tab - 8
        Dim t10 As Autodesk.AutoCAD.Interop.Common.AcadText = ThisDrawing.ModelSpace.AddText(" ИТОГО", tw2, 2.5)

        tw2(0) = -338
        Dim st As String = String.Format("{0:n1}", Sym_Nac_pop)
        t10 = ThisDrawing.ModelSpace.AddText(st, tw2, 2.5)

        tw2(0) = tw2(0) + 20
        st = String.Format("{0:n1}", Sym_Vie_pop)

        t10 = ThisDrawing.ModelSpace.AddText(st, tw2, 2.5)

        ThisDrawing.Application.ZoomAll()


    End Sub

End Class
