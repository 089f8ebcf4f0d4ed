Imports System.Runtime.InteropServices
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.Runtime
Imports EvnoTec.ZaldeLix.EditorInput

Namespace Z_Vyxod
Module server
    Public tmpdbl
    Public Sloi_Name As String
    Public N_toch_lin As Integer, deltaX As Double
    Public Ygolgr As Double
    Public X_pnt_bl() As Double, y_pnt_bl() As Double, Z_pnt_bl() As Double, X_pnt_red() As Double, y_pnt_red() As Double, Z_pnt_red() As Double
    Public Treug_bl(,) As Long, Treug_red(,) As Long
    Public Kol_p_B As Long, Kol_p_R As Long, Kol_f_B As Long
    Public Kol_f_R As Long, Z_min_tr As Long, Z_max_tr As Long
    Public RB_mas As Double = 1
    Public ReadOnly Property ThisDrawing() As ZWCAD.ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property

    Public Sub Load_Surface()
        AcCiv = GetSetting("ZaldaTra", "Startup", "acadCivil", "")
        If Dir$(DirR + "Black.pnt") <> "" AndAlso Dir$(DirR + "Black.fac") <> "" Then
            Z_min_tr = 9999 : Z_max_tr = -9999
            nom = FreeFile() : FileOpen(nom, DirR + "Black.pnt", OpenMode.Input)
            Input(nom, Kol_p_B)
            ReDim X_pnt_bl(Kol_p_B + 100), y_pnt_bl(Kol_p_B + 100), Z_pnt_bl(Kol_p_B + 100)
            AcCiv = GetSetting("ZaldaTra", "Startup", "acadCivil", "")
            While Not EOF(nom)
                Input(nom, Kol_p_B)
                If AcCiv = "Civil" Then
                    Input(nom, y_pnt_bl(Kol_p_B)) : Input(nom, X_pnt_bl(Kol_p_B)) : Input(nom, Z_pnt_bl(Kol_p_B))
                Else
                    Input(nom, X_pnt_bl(Kol_p_B)) : Input(nom, y_pnt_bl(Kol_p_B)) : Input(nom, Z_pnt_bl(Kol_p_B))
                End If
                If Z_min_tr > Z_pnt_bl(Kol_p_B) Then Z_min_tr = Z_pnt_bl(Kol_p_B)
                If Z_max_tr < Z_pnt_bl(Kol_p_B) Then Z_max_tr = Z_pnt_bl(Kol_p_B)
            End While
            FileClose(nom) : nom = FreeFile() : FileOpen(nom, DirR + "Black.fac", OpenMode.Input)
            Input(nom, Kol_f_B)
            ReDim Treug_bl(Kol_f_B, 2) : Dim a As Long = 0
            While Not EOF(nom)
                a = a + 1 : Input(nom, Kol_f_B)
                Input(nom, Treug_bl(Kol_f_B, 0)) : Input(nom, Treug_bl(Kol_f_B, 1)) : Input(nom, Treug_bl(Kol_f_B, 2))
            End While
            FileClose(nom)
        End If
        If Dir$(DirR + "Red.pnt") <> "" AndAlso Dir$(DirR + "Red.fac") <> "" Then
            nom = FreeFile() : FileOpen(nom, DirR + "Red.pnt", OpenMode.Input) : Input(nom, Kol_p_R)
            ReDim X_pnt_red(Kol_p_R + 100), y_pnt_red(Kol_p_R + 100), Z_pnt_red(Kol_p_R + 100) : Dim a As Long = 0
            While Not EOF(nom) : Input(nom, Kol_p_R)
                If AcCiv = "Civil" Then
                    Input(nom, y_pnt_red(Kol_p_R)) : Input(nom, X_pnt_red(Kol_p_R)) : Input(nom, Z_pnt_red(Kol_p_R))
                Else
                    Input(nom, X_pnt_red(Kol_p_R)) : Input(nom, y_pnt_red(Kol_p_R)) : Input(nom, Z_pnt_red(Kol_p_R))
                End If
            End While
            FileClose(nom) : nom = FreeFile() : FileOpen(nom, DirR + "Red.fac", OpenMode.Input) : Input(nom, Kol_f_R)
            ReDim Treug_red(Kol_f_R + 5, 2)
            While Not EOF(nom)
                Input(nom, Kol_f_R)
                Input(nom, Treug_red(Kol_f_R, 0)) : Input(nom, Treug_red(Kol_f_R, 1)) : Input(nom, Treug_red(Kol_f_R, 2))
            End While
            FileClose(nom)
        End If
    End Sub

    Public Sub Ris_Surface(ByVal dlin)
        Dim i As Long, pntA(2) As Double, pntB(2) As Double, pntC(2) As Double, j

        Load_Surface() : Sloi_Active("trian")
        With ThisDrawing.ModelSpace
            For Each j In ThisDrawing.ModelSpace
                If j.Layer = "trian" Then j.Delete()
            Next
        End With
        If (dlin = 0) Then dlin = 2500
        Color.SetRGB(255, 191, 0)
        For i = 0 To Kol_f_B
            pntA(0) = X_pnt_bl(Treug_bl(i, 0)) : pntA(1) = y_pnt_bl(Treug_bl(i, 0)) : pntA(2) = Z_pnt_bl(Treug_bl(i, 0)) * RB_mas
            pntB(0) = X_pnt_bl(Treug_bl(i, 1)) : pntB(1) = y_pnt_bl(Treug_bl(i, 1)) : pntB(2) = Z_pnt_bl(Treug_bl(i, 1)) * RB_mas
            pntC(0) = X_pnt_bl(Treug_bl(i, 2)) : pntC(1) = y_pnt_bl(Treug_bl(i, 2)) : pntC(2) = Z_pnt_bl(Treug_bl(i, 2)) * RB_mas
            If ((pntA(0) - pntB(0)) ^ 2 + (pntA(1) - pntB(1)) ^ 2) > dlin Then GoTo 10
            If ((pntA(0) - pntC(0)) ^ 2 + (pntA(1) - pntC(1)) ^ 2) > dlin Then GoTo 10
            If ((pntC(0) - pntB(0)) ^ 2 + (pntC(1) - pntB(1)) ^ 2) > dlin Then GoTo 10

            With ThisDrawing.ModelSpace.Add3DFace(pntA, pntB, pntC, pntA)
                .TrueColor = Color
            End With
10:     Next i
    End Sub

    Public Sub Ris_Surface_red(ByVal dlin)
        Dim i As Long, pntA(2) As Double, pntB(2) As Double, pntC(2) As Double

        Color.SetRGB(255, 127, 127)
        Load_Surface() : Dim j

        For Each j In ThisDrawing.ModelSpace
            If j.Layer = "trian_Red" Then j.Delete()
        Next

        Sloi_Active("trian_Red")
        If (dlin = 0) Then dlin = 2500

        For i = 0 To Kol_f_R
            On Error GoTo 99
            pntA(0) = X_pnt_red(Treug_red(i, 0)) : pntA(1) = y_pnt_red(Treug_red(i, 0)) : pntA(2) = Z_pnt_red(Treug_red(i, 0)) * RB_mas
            pntB(0) = X_pnt_red(Treug_red(i, 1)) : pntB(1) = y_pnt_red(Treug_red(i, 1)) : pntB(2) = Z_pnt_red(Treug_red(i, 1)) * RB_mas
            pntC(0) = X_pnt_red(Treug_red(i, 2)) : pntC(1) = y_pnt_red(Treug_red(i, 2)) : pntC(2) = Z_pnt_red(Treug_red(i, 2)) * RB_mas
            If ((pntA(0) - pntB(0)) ^ 2 + (pntA(1) - pntB(1)) ^ 2) > dlin Then GoTo 10
            If ((pntA(0) - pntC(0)) ^ 2 + (pntA(1) - pntC(1)) ^ 2) > dlin Then GoTo 10
            If ((pntC(0) - pntB(0)) ^ 2 + (pntC(1) - pntB(1)) ^ 2) > dlin Then GoTo 10

            With ThisDrawing.ModelSpace.Add3DFace(pntA, pntB, pntC, pntA)
                .TrueColor = Color
            End With
10: Next i
99: On Error GoTo 0

    End Sub

    Public Sub Klient_Land_Serv(ByVal Nom_port As Integer, ByVal Xt As Double, ByVal Yt As Double, ByRef Z1 As Double, ByRef z2 As Double)
        Dim i As Integer, invis As Integer, KoordAx As Double, KoordAy As Double, KoordAz As Double
        Dim KoordBx As Double, KoordBy As Double, KoordBz As Double, KoordCx As Double, KoordCy As Double, KoordCz As Double
        Dim S_abc As Double, S_pbc As Double, S_pac As Double, S_pab As Double, a As Double, B As Double
        Dim C As Double, d As Double, min_x As Double, max_x As Double, min_y As Double, max_y As Double

        If Kol_f_B Then
            For i = 0 To Kol_f_B
                KoordAx = X_pnt_bl(Treug_bl(i, 0)) : KoordAy = y_pnt_bl(Treug_bl(i, 0)) : KoordAz = Z_pnt_bl(Treug_bl(i, 0))
                KoordBx = X_pnt_bl(Treug_bl(i, 1)) : KoordBy = y_pnt_bl(Treug_bl(i, 1)) : KoordBz = Z_pnt_bl(Treug_bl(i, 1))
                KoordCx = X_pnt_bl(Treug_bl(i, 2)) : KoordCy = y_pnt_bl(Treug_bl(i, 2)) : KoordCz = Z_pnt_bl(Treug_bl(i, 2))
                ' **** определение инвизной рамки  ****
                min_x = 99999999999999.0#
                max_x = -99999999999999.0#
                min_y = 99999999999999.0#
                max_y = -99999999999999.0#
                If KoordAx < min_x Then min_x = KoordAx
                If KoordBx < min_x Then min_x = KoordBx
                If KoordCx < min_x Then min_x = KoordCx
                If KoordAy < min_y Then min_y = KoordAy
                If KoordBy < min_y Then min_y = KoordBy
                If KoordCy < min_y Then min_y = KoordCy
                If KoordAx > max_x Then max_x = KoordAx
                If KoordBx > max_x Then max_x = KoordBx
                If KoordCx > max_x Then max_x = KoordCx
                If KoordAy > max_y Then max_y = KoordAy
                If KoordBy > max_y Then max_y = KoordBy
                If KoordCy > max_y Then max_y = KoordCy
                If Xt > max_x Then Continue For
                If Xt < min_x Then Continue For
                If Yt > max_y Then Continue For
                If Yt < min_y Then Continue For

                S_abc = Math.Abs(KoordAx * (KoordBy - KoordCy) + KoordBx * (KoordCy - KoordAy) + KoordCx * (KoordAy - KoordBy))
                S_pbc = Math.Abs(Xt * (KoordBy - KoordCy) + KoordBx * (KoordCy - Yt) + KoordCx * (Yt - KoordBy))
                S_pac = Math.Abs(KoordAx * (Yt - KoordCy) + Xt * (KoordCy - KoordAy) + KoordCx * (KoordAy - Yt))
                S_pab = Math.Abs(KoordAx * (KoordBy - Yt) + KoordBx * (Yt - KoordAy) + Xt * (KoordAy - KoordBy))
                If Math.Abs(S_abc - S_pbc - S_pac - S_pab) < 0.5 Then
                    '***** кллиентская прогрммм *****
                    a = KoordAy * KoordBz - KoordBy * KoordAz + KoordBy * KoordCz - KoordCy * KoordBz + KoordCy * KoordAz - KoordAy * KoordCz
                    B = KoordAx * KoordCz - KoordCx * KoordAz + KoordBx * KoordAz - KoordAx * KoordBz + KoordCx * KoordBz - KoordBx * KoordCz
                    C = KoordAx * KoordBy - KoordBx * KoordAy + KoordBx * KoordCy - KoordCx * KoordBy + KoordCx * KoordAy - KoordAx * KoordCy
                    d = (KoordAx * KoordCy * KoordBz + KoordBx * KoordAy * KoordCz + KoordCx * KoordBy * KoordAz) - KoordAx * KoordBy * KoordCz - KoordBx * KoordCy * KoordAz - KoordCx * KoordAy * KoordBz
                    Z1 = (-a * (Xt) - B * (Yt) - d) / C
                    Exit For
                End If
            Next i : z2 = Z1
            If Kol_f_R = 0 Then Exit Sub
            For i = 0 To Kol_f_R
                KoordAx = X_pnt_red(Treug_red(i, 0)) : KoordAy = y_pnt_red(Treug_red(i, 0)) : KoordAz = Z_pnt_red(Treug_red(i, 0))
                KoordBx = X_pnt_red(Treug_red(i, 1)) : KoordBy = y_pnt_red(Treug_red(i, 1)) : KoordBz = Z_pnt_red(Treug_red(i, 1))
                KoordCx = X_pnt_red(Treug_red(i, 2)) : KoordCy = y_pnt_red(Treug_red(i, 2)) : KoordCz = Z_pnt_red(Treug_red(i, 2))
                ' **** определение инвизной рамки  ****

                min_x = 99999999999999.0#
                max_x = -99999999999999.0#
                min_y = 99999999999999.0#
                max_y = -99999999999999.0#

                If KoordAx < min_x Then min_x = KoordAx
                If KoordBx < min_x Then min_x = KoordBx
                If KoordCx < min_x Then min_x = KoordCx

                If KoordAy < min_y Then min_y = KoordAy
                If KoordBy < min_y Then min_y = KoordBy
                If KoordCy < min_y Then min_y = KoordCy

                If KoordAx > max_x Then max_x = KoordAx
                If KoordBx > max_x Then max_x = KoordBx
                If KoordCx > max_x Then max_x = KoordCx

                If KoordAy > max_y Then max_y = KoordAy
                If KoordBy > max_y Then max_y = KoordBy
                If KoordCy > max_y Then max_y = KoordCy
                If Xt > max_x Then Continue For
                If Xt < min_x Then Continue For
                If Yt > max_y Then Continue For
                If Yt < min_y Then Continue For

                S_abc = Math.Abs(KoordAx * (KoordBy - KoordCy) + KoordBx * (KoordCy - KoordAy) + KoordCx * (KoordAy - KoordBy))
                S_pbc = Math.Abs(Xt * (KoordBy - KoordCy) + KoordBx * (KoordCy - Yt) + KoordCx * (Yt - KoordBy))
                S_pac = Math.Abs(KoordAx * (Yt - KoordCy) + Xt * (KoordCy - KoordAy) + KoordCx * (KoordAy - Yt))
                S_pab = Math.Abs(KoordAx * (KoordBy - Yt) + KoordBx * (Yt - KoordAy) + Xt * (KoordAy - KoordBy))
                If Math.Abs(S_abc - S_pbc - S_pac - S_pab) < 0.0005 Then
                    '***** кллиентская прогрммм *****
                    a = KoordAy * KoordBz - KoordBy * KoordAz + KoordBy * KoordCz - KoordCy * KoordBz + KoordCy * KoordAz - KoordAy * KoordCz
                    B = KoordAx * KoordCz - KoordCx * KoordAz + KoordBx * KoordAz - KoordAx * KoordBz + KoordCx * KoordBz - KoordBx * KoordCz
                    C = KoordAx * KoordBy - KoordBx * KoordAy + KoordBx * KoordCy - KoordCx * KoordBy + KoordCx * KoordAy - KoordAx * KoordCy
                    d = (KoordAx * KoordCy * KoordBz + KoordBx * KoordAy * KoordCz + KoordCx * KoordBy * KoordAz) - KoordAx * KoordBy * KoordCz - KoordBx * KoordCy * KoordAz - KoordCx * KoordAy * KoordBz
                    z2 = (-a * (Xt) - B * (Yt) - d) / C  ' на среднем покрытии
                    Exit Sub
                End If
            Next i
        End If
    End Sub
    Public Sub Trio(ByVal Name As String)
        Dim ii As Long, a As Long, B As Long, C As Long, d As Long, e As Long, f As Long

        If Dir$(FolderWork + "\Final.1.ele") = "" Then Exit Sub

        nom = FreeFile() : FileOpen(nom, FolderWork + "\Final.1.ele", OpenMode.Input)
        FileOpen(2, DirR + Name, OpenMode.Output) : ii = 0 : Input(nom, a) : Input(nom, ii) : Input(nom, ii) : PrintLine(2, a)
        For ii = 1 To a
            Input(nom, B) : Input(nom, C) : Input(nom, d) : Input(nom, e)
            PrintLine(2, B, C, d, e)
        Next ii : FileClose(nom) : FileClose(2)
    End Sub
    '*** Чтение Строки для nastr.vb Public Sub Vozv_Visot() ****
    Public Sub ReadChisla(ByRef Rezul As String)
        Dim j As Integer, A
        Rezul = ""
        On Error GoTo 9913
        Dim smb
        Dim Kod
        Dim Tekst
        Dim ts1_ As Object = ""
        smb = ThisDrawing
        ThisDrawing.Utility.GetEntity(smb, ts1_, "Укажите надпись")
        If InStr(smb.ObjectName, "ext") Then
            Tekst = smb.TextString
            tw5(0) = ts1_(0)
            tw5(1) = ts1_(1)
            tmpdbl = 0
            A = InStrRev(Tekst, ";", , CompareMethod.Text)
            Tekst = Mid(Tekst, A + 1)
            Rezul = ""
            For j = 1 To Len(Tekst)

                Kod = Asc(Mid(Tekst, j, 1))

                If Kod > 47 And Kod < 58 Then Rezul = Rezul + Mid(Tekst, j, 1)
                If Kod = 46 Or Kod = 44 Then Rezul = Rezul + "."
                If Kod = 45 Then Rezul = Rezul + "-"
            Next j
        End If
28:     smb = Nothing : Exit Sub
9913:   Rezul = -999
    End Sub

    Public Sub ReadText(ByRef Rezul As String)
        Dim Sel_one As ZWCAD.ZcadObject = ThisDrawing.ModelSpace
        Dim ts1_ As Object = " "
        Rezul = ""
        ThisDrawing.Utility.GetEntity(Sel_one, ts1_, "Укажите надпись")
        If Sel_one IsNot Nothing AndAlso Not IsNothing(Sel_one) Then
            Sel_one.Update()
            If Sel_one.ObjectName = St_Text Then
                Rezul = Sel_one.TextString
                Sel_one = Nothing
            End If
        End If
    End Sub

    Public Sub ReadStroKa(ByRef Rezul As String)
        Dim SelS As ZWCAD.ZcadObject = ThisDrawing.ModelSpace
        Dim ts1_ As Object = " "

        Rezul = ""
        On Error GoTo 9913
        ThisDrawing.Utility.GetEntity(SelS, ts1_, "Укажите надпись ")
100:
        SelS.Update()
        Stroka = SelS.TextString
        Rezul = SelS.TextString
        SelS.Update()
        tw5(0) = ts1_(0) : tw5(1) = ts1_(1)
28:
        SelS = Nothing
        Exit Sub
9913:   Rezul = -999
    End Sub

    Public Sub ReadLine()
        Dim SelS As ZWCAD.ZcadObject = ThisDrawing
        Dim ts1_ As Object = "", i As Integer

        If (Red_Priv + Gri_Priv) = 0 Then Red_Priv = 255
        Color.SetRGB(Red_Priv, Gri_Priv, 0)
        On Error GoTo 99
        ThisDrawing.Utility.GetEntity(SelS, ts1_, " Укажите линию ")
        If SelS IsNot Nothing AndAlso Not IsNothing(SelS) Then
            SelS.Update()
            Dim tip_El = SelS.ObjectName
            If SelS.ObjectName = "AcDbLine" Then
                SelS.TrueColor = Color
                Dim Bl = SelS.endPoint
                tw2(0) = Bl(0) : tw2(1) = Bl(1)
                Dim Bl1 = SelS.startPoint
                tw1(0) = Bl1(0) : tw1(1) = Bl1(1)
                Dim sdd = SelS.ObjectName
            End If
        End If

29:     If SelS.ObjectName = "AcDbPolyline" Then
            Dim Crdnt As Object() = SelS.Coordinates
            SelS.TrueColor = Color
            SelS.Update()
            Dim i_max As Long = UBound(Crdnt)
            N_toch_lin = 0
            For i = 1 To i_max Step 2
                Stroka = Crdnt(i - 1) & "," & Crdnt(i) & "," & tw1(2)
                PrintLine(nom, Stroka)
                N_toch_lin = N_toch_lin + 1
            Next
            SelS = Nothing : Stroka = "0" : Exit Sub
        End If

        If SelS.ObjectName = "AcDb2dPolyline" Then
            Dim Crdnt As Object() = SelS.Coordinates
            SelS.TrueColor = Color
            SelS.Update()
            Dim i_max As Long = UBound(Crdnt)
            N_toch_lin = 0
            For i = 1 To i_max - 1 Step 3
                Stroka = Crdnt(i - 1) & "," & Crdnt(i) & "," & tw1(2)
                PrintLine(nom, Stroka)
                N_toch_lin = N_toch_lin + 1
            Next
            SelS = Nothing : Stroka = "0" : Exit Sub
        End If

        If SelS.ObjectName = "AcDb3dPolyline" Then
            Dim Crdnt As Object() = SelS.Coordinates
            SelS.TrueColor = Color
            SelS.Update()
            Dim i_max As Long = UBound(Crdnt)
            N_toch_lin = 0
            For i = 1 To i_max - 1 Step 3
                Stroka = Crdnt(i - 1) & "," & Crdnt(i) & "," & tw1(2)
                PrintLine(nom, Stroka)
                N_toch_lin = N_toch_lin + 1
            Next
            SelS = Nothing : Stroka = "0" : Exit Sub
        End If
        Exit Sub
99:     MsgBox("Повторите, пожалуйста, указание линии", vbInformation, "ИНЖКАД")
    End Sub
#Region "  Commands "
    Public Sub OprYgla(ByVal i, ByVal J)
        Dim deltaX As Double, tmpdbl

        Ygol = 0
        On Error GoTo 999
        Dim Kf1, Kf2 As Double
        deltaX = KoordX(i) - KoordXc(i)
        If deltaX = 0 Then deltaX = 0.00001
        Kf1 = (KoordY(i) - KoordYc(i)) / deltaX
        tmpdbl = (KoordYc(i) * KoordX(i) - KoordXc(i) * KoordY(i)) / deltaX
        deltaX = KoordX(J) - KoordXc(J)
        If deltaX = 0 Then deltaX = deltaX + 0.00001
        Kf2 = (KoordY(J) - KoordYc(J)) / deltaX
        tmpdbl = (KoordYc(J) * KoordX(J) - KoordXc(J) * KoordY(J)) / deltaX
        ' если прямые перпендикулярны
        If Math.Abs(Kf1 * Kf2 + 1) < 0.001 Then Ygol = 1.570796326794895 : GoTo 2
        Ygol = Math.Atan((Kf2 - Kf1) / (1 + Kf1 * Kf2))
2:      tmpdbl = Ygol * 180 / Pi0 : GoTo 99
999:    If Ygol < 0 Then tmpdbl = -tmpdbl
        Ygol = tmpdbl / 180 * Pi0
99:
    End Sub

    Public Sub OprYglag(ByVal i, ByVal J)
        Dim tmpdbl As Double

        Ygol = 0
        Dim Kf1, Kf2 As Double
        deltaX = KoordX(i) - KoordXc(i)
        If deltaX = 0 Then deltaX = 0.00001
        Kf1 = (KoordY(i) - KoordYc(i)) / deltaX
        tmpdbl = (KoordYc(i) * KoordX(i) - KoordXc(i) * KoordY(i)) / deltaX
        deltaX = KoordX(J) - KoordXc(J)
        If deltaX = 0 Then deltaX = deltaX + 0.00001
        Kf2 = (KoordY(J) - KoordYc(J)) / deltaX
        tmpdbl = (KoordYc(J) * KoordX(J) - KoordXc(J) * KoordY(J)) / deltaX
        ' если прямые перпендикулярны
        If Math.Abs(Kf1 * Kf2 + 1) < 0.001 Then Ygol = 1.570796326794895 : GoTo 2
        Ygol = (Math.Atan((Kf2 - Kf1) / (1 + Kf1 * Kf2)))
2:      Ygolgr = Ygol * 180 / Pi0
        If Ygolgr < 0 Then Ygolgr = 180 + Ygolgr
99:
    End Sub

    Public Function OprYg(ByVal i)
        Dim ii As Integer = i + 1
        Dim tmpdbl As Double
        OprYg = 0
        Ygol = 0
        On Error GoTo 999
        Dim Kf1, Kf2 As Double
        deltaX = KoordX(i) - KoordXc(i)
        If deltaX = 0 Then deltaX = 0.00001
        Kf1 = (KoordY(i) - KoordYc(i)) / deltaX
        tmpdbl = (KoordYc(i) * KoordX(i) - KoordXc(i) * KoordY(i)) / deltaX
        deltaX = KoordX(ii) - KoordXc(ii)
        If deltaX = 0 Then deltaX = deltaX + 0.00001
        Kf2 = (KoordY(ii) - KoordYc(ii)) / deltaX
        tmpdbl = (KoordYc(ii) * KoordX(ii) - KoordXc(ii) * KoordY(ii)) / deltaX
        ' если прямые перпендикулярны
        If Math.Abs(Kf1 * Kf2 + 1) < 0.001 Then Ygol = 1.570796326794895 : GoTo 20
        Ygol = (Math.Atan((Kf2 - Kf1) / (1 + Kf1 * Kf2)))
20:     OprYg = Ygol * 180 / Pi0

999: End Function

#End Region
End Module
End Namespace
