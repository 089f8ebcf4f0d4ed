''' <summary>
''' Holds the shared global state of the geodesy module: CAD object handles, counters, flags and
''' fixed-size arrays, plus helpers that act on the active ZWCAD drawing and load data files.
''' ThisDrawing is re-read on every access, and Sloi_Active, OpEngNetDwg and OpenPodDwg work through
''' it to switch layers or bring a named drawing to the front. read11 reads a sequential file
''' already open as file number 1 into the parallel arrays in a fixed order, then closes it and
''' reloads Nastr.Disk and Nastr.DirR from the registry. Чтение_OGraw resets Ns_ogr and calls
''' Форм_OGraw once per group, so each group's records are appended after the previous ones in
''' Kod_ogr and the arrays indexed alongside it. No_k then finds the slot of a combined code,
''' leaving it in No_i.
''' </summary>
Module Massivy
    Public met_cb_pl As Integer
    Public VidZcad As String = "Zcad"
    Public X_minG, Y_minG, X_maxG, Y_maxG As Double
    Public Internet
    ''' <summary>
    ''' VB upper bounds are inclusive, so P_X, P_Y, P_Z, PoitX, PoitY and Picet_Rez each have 1001
    ''' slots, indices 0 to 1000.
    ''' </summary>
    Public P_X(1000) As Double
    Public BL_zem(19000) As Double
    Public Red_zem(19000) As Double
    Public frmKan_kol0
    Public mNm As Integer
    Public Picet_Rez(1000) As Double
    Public P_Y(1000) As Double
    Public P_Z(1000) As Double
    Public N_xyz As Integer
    Public PoitX(1000) As Double
    Public PoitY(1000) As Double
    Public frmS_ct
    Public frmS_ct0
    Public N_T_ob As Integer
    Public avtomat As Integer
    ''' <summary>
    ''' Upper bound for the many arrays declared with Razmer, which therefore have 1000 slots, 0 to
    ''' 999; read11 also uses it as the element count per array, reading indices 1 to Razmer.
    ''' </summary>
    Public Razmer As Integer = 999
    Public N_Ych As Integer
    Public N_Gryp As Integer
    ''' <summary>
    ''' Holds combined restriction codes N_Gryp + Kod written by Форм_OGraw at the same index as its
    ''' Xhh, Xb, zagl, haim and other per-record values, so that index links a code to its data.
    ''' </summary>
    Public Kod_ogr(1211) As Integer
    ''' <summary>
    ''' Running count of slots used in Kod_ogr; Форм_OGraw starts writing at Ns_ogr + 1 and stores
    ''' the new count on exit, which is how successive groups append.
    ''' </summary>
    Public Ns_ogr As Integer
    Public Kod_dop As Integer
    Public nam_GrpE As String
    ''' <summary>
    ''' Result of No_k: the index in Kod_ogr of the searched code.
    ''' </summary>
    Public No_i As Integer
    ''' <summary>
    ''' 400001 doubles, indices 0 to 400000.
    ''' </summary>
    Public allpoints(400000) As Double
    Public lineObj
    Public frmKanSet0
    Public Kan_kol
    Public frmBuff
    Public frmBuff0
    Public frGeoPod
    Public nam_SE As String
    Public frmnam_SE0
    Public met_surf As String
    Public frmLinex
    Public frmVyborPov1
    Public frmNachRab
    Public frmPicet
    Public frmZapzon
    Public FrmGeo
    Public Frm
    Public frmPodpr
    Public frCysh
    Public FrmZadKan0
    Public frmKorlin
    Public Otm_min As Double
    Public Otm_max As Double
    ''' <summary>
    ''' Line break constant for building multi-line message and text strings.
    ''' </summary>
    Public Const BkPs As String = vbCrLf
    ''' <summary>
    ''' These strings have the form of the ObjectName class names CAD entities report, for example
    ''' "AcDbLine" for a line, so an entity's type can be tested by string comparison.
    ''' </summary>
    Public Const St_Block As String = "AcDbBlockReference"
    Public Const St_Line As String = "AcDbLine"
    Public Const St_Circle As String = "AcDbCircle"
    Public Const St_Ellipse As String = "AcDbEllipse"
    Public Const St_Point As String = "AcDbPoint"
    Public Const St_Polyline As String = "AcDbPolyline"
    Public Const St_2dPolyline As String = "AcDb2dPolyline"
    Public Const St_3dPolyline As String = "AcDb3dPolyline"
    Public Const St_Face As String = "AcDbFace"
    Public St_Text As String
    Public St_mText As String
    Public AcCiv As String
    Public adActiveDwg As ZWCAD.ZcadDocument
    Public angel1 As Double
    Public N_To As Integer
    Public Min_диаметр(333) As Double
    Public Max_Диаметр(333) As Double
    Public Priv_dob As Double
    Public D_RACKA_min As Double
    Public D_RACKA_max As Double
    Public Podpic_glyb As Integer
    Public Podpic_poloch As Integer
    Public Podpic_Priv As Integer
    Public El
    Public Red_Priv As Integer
    Public Gri_Priv As Integer
    Public Lev_v As ZWCAD.ZcadLayers
    Public AX_Z As Double
    Public Posl_To As Double
    Public Верт_уз As Double
    Public Razph As Double
    Public Pereckl_prof As Integer
    Public DOC_st As ZWCAD.ZcadDocument
    Public DirRdd As String
    Public Deistvo As String
    Public Ben_Menedge As String
    Public met_dl(Razmer) As Integer
    Public N_se As Integer
    Public Met_Razm As Integer
    Public Kam_Kol As Integer
    Public Kam_dl(Razmer) As Integer
    Public Kam_sir(Razmer) As Integer
    Public Name_kam(Razmer) As Integer
    Public Ms_acad As String
    Public ixb As Integer
    Public Prompt As String
    Public Ms_mas As String
    Public X_s As Double
    Public Y_s As Double
    Public DelTime
    Public stAppName As String
    Public Obpod(60) As String
    Public Name_plan As String
    Public iseti As String
    Public Stroka As String
    Public st0 As Long

    ''' <summary>
    ''' Evaluated anew on each access through the document manager's MdiActiveDocument; nothing is
    ''' cached, so the result is whatever document is active at the moment of the call.
    ''' </summary>
    ReadOnly Property ThisDrawing As ZWCAD.ZcadDocument
        Get
            ThisDrawing = EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
    ''' <summary>
    ''' Makes Sloi_Active's layer current and switched on, creating it when no layer has exactly
    ''' that name; on any error it jumps to L1 and returns without raising.
    ''' </summary>
    Sub Sloi_Active(ByVal Sloi_Name As String)
        On Error GoTo L1
        Dim I, Xa, Ns As Integer
        Dim Namei As String
        Ns = ThisDrawing.Layers.Count
        ' Items are fetched with I - 1 because the loop counts from 1 while the collection is
        ' indexed from 0; with 3 layers the indices tried are 0, 1, 2.
        For I = 1 To Ns
            layerObj = ThisDrawing.Layers.Item(I - 1)
            Namei = ThisDrawing.Layers.Item(I - 1).Name
            If Namei = Sloi_Name Then GoTo L0
        Next
        ' Reached only when the loop found no name match, so a layer is added only once per name.
        layerObj = ThisDrawing.Layers.Add(Sloi_Name)
L0:
28:     ThisDrawing.ActiveLayer = layerObj
        layerObj.LayerOn = True
L1:
999:
    End Sub

    ''' <summary>
    ''' Brings the drawing Ddd.dwg in Nastr.DirR to the front, first copying it from the Disk
    ''' template folder when missing; with On Error Resume Next every failure is skipped silently.
    ''' </summary>
    Sub OpEngNetDwg()
        'объявление элементов Z_GeoPodosnova
        Dim Xa As ZWCAD.ZcadDocument
        On Error Resume Next
        ' Dir returns an empty string when no file matches; Nastr.DirR is joined directly to the
        ' file name, so it must end with a path separator, while Nastr.Disk is joined to a path
        ' that starts with one.
        If Dir(Nastr.DirR & "Ddd.dwg") = "" Then
            FileCopy(Nastr.Disk & "\San\bas\acad\Ddd.dwg", Nastr.DirR & "Ddd.dwg")
        End If
        ' Any open document whose window title contains "Ddd.dwg" counts as already open; only
        ' that one is activated and the open step is skipped.
        For Each Xa In ThisDrawing.Application.Documents
            If InStr(Xa.WindowTitle, "Ddd.dwg") Then
                If Xa.Active <> "true" Then Xa.Activate()
                GoTo l0
            End If
        Next
        ' Opening does not return the document here, so a second pass over the documents finds it
        ' by title and activates it.
        ThisDrawing.Application.Documents.Open(Nastr.DirR & "Ddd.dwg")
        For Each Xa In ThisDrawing.Application.Documents
            If InStr(Xa.WindowTitle, "Ddd.dwg") Then Xa.Activate()
        Next
' Both the already-open path and the open-then-activate path end here, where the error number is
' reset so callers do not see an error left over from Resume Next.
l0:
202:    Err.Number = 0
    End Sub

    ''' <summary>
    ''' Brings Подоснова.dwg in Nastr.DirR to the front; unlike OpEngNetDwg it does not copy a
    ''' template but shows a message with style 16, the critical icon, and returns when the file is
    ''' absent.
    ''' </summary>
    Sub OpenPodDwg()
        'объявление элементов Z_GeoPodosnova
        Dim Xa As ZWCAD.ZcadDocument
        If Dir(Nastr.DirR & "Подоснова.dwg") = "" Then
            MsgBox("В рабочем каталоге нет файла " & "Подоснова.dwg", 16, "ИНЖКАД")
            Exit Sub
        End If
        ' Error suppression starts only after the existence check, so the missing-file message and
        ' early exit are not affected by it.
        On Error Resume Next
        For Each Xa In ThisDrawing.Application.Documents
            ' The match is on the fragment "основа.dwg", so any open document whose title ends
            ' that way, such as Подоснова.dwg, is taken as the one wanted.
            If InStr(Xa.WindowTitle, "основа.dwg") Then
                If Xa.Active <> "true" Then Xa.Activate()
                GoTo l0
            End If
        Next
        ThisDrawing.Application.Documents.Open(Nastr.DirR & "Подоснова.dwg")
        For Each Xa In ThisDrawing.Application.Documents
            If InStr(Xa.WindowTitle, "основа.dwg") Then Xa.Activate()
        Next
l0:
202:    Err.Number = 0
    End Sub

    ''' <summary>
    ''' Requires file number 1 to be open for input beforehand; values are read positionally, so the
    ''' order and counts of the loops below must match the file exactly, and any read error jumps to
    ''' L0.
    ''' </summary>
    Sub read11()
        Dim I, J As Integer
        Dim Otv
        On Error GoTo L0
        ' Rec is the element count for HAT, Ykl, Cka_Tryb, Cka_H, Cka_Hat and Pere_Ot, while the
        ' other arrays use Razmer; both equal 999 here.
        Rec = 999
        For I = 1 To Razmer
            Input(1, Xb(I))
        Next
        For I = 1 To Razmer
            Input(1, Xhh(I))
        Next
        For I = 1 To Razmer
            Input(1, zagl(I))
        Next
        Input(1, Nz)
        Input(1, AX)
        Input(1, Kpr)
        Input(1, Koltp)
        Input(1, A)
        Input(1, B_minProf)
        Input(1, aa)
        Input(1, BB)
        For I = 1 To Razmer
            Input(1, HHT(I))
        Next
        For I = 1 To Rec
            Input(1, HAT(I))
        Next
        For I = 1 To Razmer
            Input(1, h(I))
        Next
        For I = 1 To Razmer
            Input(1, OHT(I))
        Next
        For I = 1 To Razmer
            Input(1, OKT(I))
        Next
        For I = 1 To Razmer
            Input(1, dl(I))
        Next
        For I = 1 To Razmer
            Input(1, nt(I))
        Next
        For I = 1 To Rec
            Input(1, Ykl(I))
        Next
        For I = 1 To Razmer
            Input(1, DLYS(I))
        Next
        For I = 1 To Razmer
            Input(1, Dog(I))
        Next
        For I = 1 To Razmer
            Input(1, DDA(I))
        Next
        For I = 1 To Razmer
            Input(1, ADL(I))
        Next
        For I = 1 To Razmer
            Input(1, PAB(I))
        Next
        For I = 1 To Razmer
            Input(1, Nse(I))
        Next
        For I = 1 To Razmer
            Input(1, Ho(I))
        Next
        For I = 1 To Razmer
            Input(1, No(I))
        Next
        For I = 1 To Razmer
            Input(1, IDOR(I))
        Next
        For I = 1 To Razmer
            Input(1, ICTEC(I))
        Next
        For I = 1 To Razmer
            Input(1, NOMKOL(I))
        Next
        For I = 1 To Razmer
            Input(1, NOMPG(I))
        Next
        For I = 1 To Razmer
            Input(1, G(I))
        Next
        For I = 1 To Razmer
            Input(1, IG(I))
        Next
        For I = 1 To Razmer
            Input(1, IZAK(I))
        Next
        For I = 1 To Razmer
            Input(1, ILOT(I))
        Next
        For I = 1 To Razmer
            Input(1, NOMCB(I))
        Next
        For I = 1 To Razmer
            Input(1, hgmin(I))
        Next
        For I = 1 To Razmer
            Input(1, NCEC(I))
        Next
        ' DLOK is read row by row, 10 rows of 16 values, indices 1 to 10 by 1 to 16, within its 0
        ' to 100 by 0 to 16 bounds.
        For I = 1 To 10
            For J = 1 To 16
                Input(1, DLOK(I, J))
            Next
        Next
        Input(1, hgm)
        Input(1, hbm)
        For I = 1 To Razmer
            Input(1, OKT(I))
        Next
        For I = 1 To Razmer
            Input(1, KoordXc(I))
        Next
        For I = 1 To Razmer
            Input(1, KoordYc(I))
        Next
        For I = 1 To Razmer
            Input(1, KoordX(I))
        Next
        For I = 1 To Razmer
            Input(1, KoordY(I))
        Next
        For I = 1 To Rec
            Input(1, Cka_Tryb(I))
        Next
        For I = 1 To Rec
            Input(1, Cka_H(I))
        Next
        For I = 1 To Rec
            Input(1, Cka_Hat(I))
        Next
        For I = 1 To Rec
            Input(1, Pere_Ot(I))
        Next
        ' The file is closed before the registry reads so file number 1 is free for the next
        ' caller.
        FileClose(1)
        ' The registry values under ZaldaTra, Startup replace Nastr.Disk and Nastr.DirR. A missing
        ' setting gives an empty string.
        Nastr.Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        ' FreeFile only returns the next unused file number; nothing is opened under it here.
        nom = FreeFile()
9012:   Exit Sub
L0:
        ' On the error path file 1 is closed too, so a failed read does not leave the number in
        ' use.
        FileClose(1)
        Otv = MsgBox("Ошибка при чтении исходных данных по сети  " & Nastr.Names, MsgBoxStyle.OkOnly, "Инжкад")
    End Sub

    ''' <summary>
    ''' Reloads all restriction records from scratch: Ns_ogr is reset to 0, then the groups kol,
    ''' xart, sych and per are loaded with bases 1000, 2000, 3000 and 4000, each appended after the
    ''' previous group.
    ''' </summary>
    Sub Чтение_OGraw()
        Dim Kol As Integer
        Ns_ogr = 0
        N_Gryp = 1000
        nam_GrpE = "kol"
        Форм_OGraw()
        Kol = Ns_ogr
        ' N_Gryp and nam_GrpE are set before each Форм_OGraw call because that routine reads them
        ' as its inputs; a record with code 5 in the xart group is stored as 2005.
        N_Gryp = 2000
        nam_GrpE = "xart"
        Форм_OGraw()
        Kol = Ns_ogr
        nam_GrpE = "sych"
        N_Gryp = 3000
        Форм_OGraw()
        Kol = Ns_ogr
        Ns_ogr = Kol
        nam_GrpE = "per"
        N_Gryp = 4000
        Форм_OGraw()
    End Sub

    ''' <summary>
    ''' Reads one group file into the shared arrays from index Ns_ogr + 1; the name is built from
    ''' Nastr.Disk, the first character of Nastr.Names and nam_GrpE, for example OGRAWXkol.txt when
    ''' Names starts with X and the group is kol.
    ''' </summary>
    Sub Форм_OGraw()
        Dim I, Sch, Kod
        Dim N As Integer
        Dim Ns As Integer = Ns_ogr
        Dim Str_i As String
        nom = 1
        ' Opens as file 1 without closing first, so file number 1 must be free when this runs.
        FileOpen(1, Nastr.Disk & "\san\BAS\Rus\NormativTxt\OGRAW" & Mid(Nastr.Names, 1, 1) & nam_GrpE & ".txt", OpenMode.Input)
        ' The first line gives N; the loop then skips N + 1 lines and one more line is skipped
        ' after it, so with N = 3 five header lines are passed over.
        N = CInt(LineInput(1))
        For I = 0 To N
            Str_i = LineInput(1)
        Next
        Str_i = LineInput(1)
14:     For I = 1 To 9999
            On Error GoTo L0
            ' Each record takes 16 lines: code, Xhh, Xb, zagl, six text fields, four integer
            ' fields and two ignored lines; Ns is advanced before the ZZZ test, so the end marker
            ' also uses a slot and Ns_ogr ends one past the last record.
            Ns = Ns + 1
            Sch = 0
            Str_i = LineInput(1)
            ' ZZZ on the code line ends the group; on any other line it means an empty value,
            ' stored as 0 for numbers and as a single space for text.
            If Str_i = "ZZZ" Then Exit For
            ' Val parses the leading number of the line and gives 0 when there is none, and Int
            ' drops the fraction, so "12.7" gives code 12.
            Kod = Int(Val(Str_i))
            Kod_ogr(Ns) = N_Gryp + Kod
            Str_i = LineInput(1)
            If Str_i = "ZZZ" Then
                Xhh(Ns) = 0
            Else
                Xhh(Ns) = Val(Str_i)
            End If
            Str_i = LineInput(1)
            If Str_i = "ZZZ" Then
                Xb(Ns) = 0
            Else
                Xb(Ns) = Val(Str_i)
            End If
            Str_i = LineInput(1)
            If Str_i = "ZZZ" Then
                zagl(Ns) = 0
            Else
                zagl(Ns) = Val(Str_i)
            End If
            Str_i = LineInput(1)
            If Str_i = "ZZZ" Then
                haim(Ns) = " "
            Else
                haim(Ns) = Str_i
            End If
            Str_i = LineInput(1)
            If Str_i = "ZZZ" Then
                Prim(Ns) = " "
            Else
                Prim(Ns) = Str_i
            End If
            Str_i = LineInput(1)
            If Str_i = "ZZZ" Then
                EckPlan(Ns) = " "
            Else
                EckPlan(Ns) = Str_i
            End If
            Str_i = LineInput(1)
            If Str_i = "ZZZ" Then
                EckProf(Ns) = " "
            Else
                EckProf(Ns) = Str_i
            End If
            Str_i = LineInput(1)
            If Str_i = "ZZZ" Then
                PodPlan(Ns) = " "
            Else
                PodPlan(Ns) = Str_i
            End If
            Str_i = LineInput(1)
            If Str_i = "ZZZ" Then
                EckHaim(Ns) = " "
            Else
                EckHaim(Ns) = Str_i
            End If
            Str_i = LineInput(1)
            If Str_i = "ZZZ" Then
                Co_metka(Ns) = 0
            Else
                ' Int before CInt truncates the value instead of letting CInt round it, so "3.9"
                ' stores 3.
                Co_metka(Ns) = CInt(Int(Val(Str_i)))
            End If
            Str_i = LineInput(1)
            If Str_i = "ZZZ" Then
                P_сверху(Ns) = 0
            Else
                P_сверху(Ns) = CInt(Int(Val(Str_i)))
            End If
            Str_i = LineInput(1)
            If Str_i = "ZZZ" Then
                P_снизу(Ns) = 0
            Else
                P_снизу(Ns) = CInt(Int(Val(Str_i)))
            End If
            Str_i = LineInput(1)
            If Str_i = "ZZZ" Then
                P_ординате(Ns) = 0
            Else
                P_ординате(Ns) = CInt(Int(Val(Str_i)))
            End If
            Str_i = LineInput(1)
            Str_i = LineInput(1)
        Next
' Reached both by the ZZZ exit and by any read error, including end of file, so the file is closed
' and the count stored in every case.
L0:
33:     FileClose(1)
        Ns_ogr = Ns
    End Sub

    ''' <summary>
    ''' Linear search of Kod_ogr indices 0 to 210 for the first slot equal to n_0; when none
    ''' matches, the loop ends with I = 211, which is then stored in No_i.
    ''' </summary>
    Sub No_k(ByVal n_0 As Integer)
        Dim I As Integer
        For I = 0 To 210
            If n_0 = Kod_ogr(I) Then Exit For
        Next
        No_i = I
    End Sub


    Public NizCloy(0 To 9) As Double
    Public Dob_y As Double
    Public Dob_X As Double
    Public ygol1 As Double
    Public ygol2 As Double
    Public rad As Double
    Public r1 As Double
    Public yyy As Double
    Public Ygol As Double
    Public center(0 To 2) As Double
    Public ellObj As ZWCAD.ZcadEllipse
    Public arc1 As ZWCAD.ZcadArc
    Public Hyp(0 To 100) As ZWCAD.ZcadHyperlink
    ''' <summary>
    ''' Rec is set to 999 in read11 and used there as a loop count.
    ''' </summary>
    Public RecNo, Rec As Integer
    Public points(0 To 5), insertionPoint(0 To 2), scalefactor As Double
    Public rotationAngle As Double
    Public imageName As String
    Public Nlin(0 To 10) As String
    Public Text As ZWCAD.ZcadText
    Public MText As ZWCAD.ZcadMText
    Public rasterObj As ZWCAD.ZcadRasterImage
    Public ssetObj As ZWCAD.ZcadSelectionSet
    Public points11(0 To 14) As Double
    Public Tt(0 To 35)

    Public Tsbor(0 To 100, 0 To 15)
    Public hyy(0 To 4), dol(0 To 7) As Double
    Public x1, y1, Z, Z1 As Double
    Public layerObj As ZWCAD.ZcadLayer
    Public PrSeti As Integer
    Public Nomera(0 To 50) As Integer, xmlString As String
    Public frmacad1
    Public Vynoski(0 To 12, 0 To 70, 0 To 20) As Integer
    Public BlokiBaz(0 To 100, 0 To 10) As Double, Element(0 To 50) As Double
    Public Ixi(0 To 12) As Integer, iyi(0 To 12) As Integer, PriznRis(0 To 50) As Integer, PriznCO As Integer
    Public indKOD As Integer
    Public lineLi As ZWCAD.ZcadLine
    Public Cir As ZWCAD.ZcadCircle
    Public plineObj As ZWCAD.ZcadLWPolyline
    Public TextObjm As ZWCAD.ZcadMText
    Public pline As ZWCAD.ZcadPolyline
    Public SelObj As Long
    Public Nnn As Long
    Public SelObjP As Long
    Public CO_SelObj_end As Long
    Public CO_SelObj As Long
    Public Det_SelObj_end As Long
    Public Det_SelObj As Long
    Public Prof_SelObj As Long
    Public SbodPlan_SelObj_End As Long
    Public Razm_SelObj_End As Long
    Public Razm_SelObj As Long
    Public Plan_SelObj_End As Long
    Public Plan_SelObj As Long
    Public SbodPlan_SelObj As Long
    Public Prof_SelObj_End As Long
    Public T1
    Public T2
    Public T3
    Public T4
    Public T5
    Public N_tryb_co
    Public Oci_X(0 To 12) As Double, Oci_Y(0 To 12) As Double, Oci_Ug(0 To 12) As Double
    Public Oci_Xv(0 To 12) As Double, Oci_Yv(0 To 12) As Double, Oci_Ugv(0 To 12) As Double
    Public Met_DBK
    Public N_KodKol_Co(0 To 200)
    Public KodKol_Co(0 To 200) As Integer
    Public N_co As Integer
    Public X_Vkol(0 To 200) As Double, Y_Vkol(0 To 200) As Double, Fi_Vkol(0 To 200) As Double
    Public Nbas_Vkol(0 To 200) As Integer, Diam_Vkol(0 To 12, 0 To 200) As Integer
    Public Glyb_Vkol(0 To 200) As Integer, Nom_str_kol As Integer
    ''' <summary>
    ''' Both colour objects are created when the module is first used, so they exist before any code
    ''' sets their values.
    ''' </summary>
    Public Color_GEN As New ZWCAD.ZcadZcCmColor
    Public Color As New ZWCAD.ZcadZcCmColor
    Public ig_bkol(0 To 200) As Integer
    Public kod_dor(0 To 200) As Integer, h_kol(0 To 200) As Integer
    Public Kolich_Vkol As Integer, N_Vkol(0 To 200) As Integer, N_Vpg(0 To 200) As Integer
    Public Color_Co(0 To 12) As Integer
    Public Ris_Te As Integer, Ygl_to(0 To Razmer) As Double, Ramka_H As Double
    Public Zap As Boolean, Npos As Integer, Met_kor As Integer
    Public Bv As String, Kv As String, Gpv As String, Gnv As String, Tpv As String, Tnv As String
    Public Komp_St As String, H_srift As Integer, Raz_ruv As Integer, l_line As Integer
    Public ReestrV As Integer, H_Black As Double, H_Red As Double
    Public Ttr(0 To 15) As String
    ''' <summary>
    ''' Filled per record by Форм_OGraw, 0 when the file gives ZZZ.
    ''' </summary>
    Public Co_metka(0 To Razmer) As Integer
    Public NewMBlock As ZWCAD.ZcadMInsertBlock, N_NewMBlock As Integer
    Public TextObj As ZWCAD.ZcadText
    Public Koef_mas As Double
    ''' <summary>
    ''' Text fields per record from Форм_OGraw; an empty field is stored as a single space, not an
    ''' empty string.
    ''' </summary>
    Public EckHaim(0 To Razmer) As String, EckPlan(0 To Razmer) As String, Prim(0 To Razmer) As String
    Public EckProf(0 To Razmer) As String, Ygol_Plan(0 To Razmer) As String, Ygol_Peres(0 To Razmer) As String

#Region "Глобальные переменные Z_GeoPodspova"
    'Глобальные переменные подосновы геодезии
    'Дополнительные глобальные переменные
    Public Const deltaXY = 0.000000000001
    Public Ccir As ZWCAD.ZcadCircle
    Public Iw As Integer  'счетчик окружностей опознавательных знаков
    Public dt3(0 To 2), dt4(0 To 2) As Double
    Public tw0(0 To 2), tw1(0 To 2), tw2(0 To 2), tw3(0 To 2), tw4(0 To 2) As Double
    Public Nomm1 As Integer, dsa As Double
    Public Nomm2 As Integer, dsa2 As Double
    Public Nomm3 As Integer, dsa3 As Double
    Public Y_klon As Double
    Public aad1 As Double
    Public qText As ZWCAD.ZcadText
    Public tw5(0 To 2), tw6(0 To 2) As Double
    ''' <summary>
    ''' Integer flags per record filled by Форм_OGraw, 0 for ZZZ.
    ''' </summary>
    Public P_сверху(0 To Razmer) As Integer, P_снизу(0 To Razmer) As Integer
    Public P_ординате(0 To Razmer) As Integer, NomCloy(0 To 6) As Integer
    Public toc1(0 To 2), toc2(0 To 2) As Double
    Public mas_x, mas_y, mas_x1, mas_y1 As Double
    ''' <summary>
    ''' zagl, Xb and Xhh are written both by read11 and by Форм_OGraw at the same indices, so
    ''' whichever runs later overwrites values from the other.
    ''' </summary>
    Public zagl(0 To Razmer) As Double, zal(0 To Razmer) As Double, Xb(0 To Razmer) As Double
    Public HHT(0 To Razmer) As Double, HAT(0 To Razmer) As Double, h(0 To Razmer) As Double
    Public G(0 To Razmer) As Double, ont(0 To Razmer) As Double
    Public Xhh(0 To Razmer) As Double, OKT(0 To Razmer) As Double, dl(0 To Razmer) As Double
    ''' <summary>
    ''' read11 fills DLOK rows 1 to 10 and columns 1 to 16; row 0, column 0 and rows above 10 keep
    ''' their previous values.
    ''' </summary>
    Public hgmin(0 To Razmer) As Double, DLOK(0 To 100, 0 To 16) As Double
    Public nt(0 To Razmer) As Integer
    Public Nz As Integer, nac As Integer, Kpr As Integer, Koltp As Integer, ILOT(0 To Razmer) As Integer
    Public NCEC(0 To Razmer) As Integer, NOMCB(0 To Razmer) As Integer, IG(0 To Razmer) As Integer
    Public IZAK(0 To Razmer) As Integer, Nse(0 To Razmer) As Integer, NOMPG(0 To Razmer) As Integer
    Public No(0 To Razmer) As Integer, NOMKOL(0 To Razmer) As String, ICTEC(0 To Razmer) As Integer
    Public IDOR(0 To Razmer) As Integer
    Public npazv As Integer, nekr As Integer, nzz As Integer, nac1 As Integer
    Public nzz1 As Integer, nzzR As Integer, NYZA(0 To Razmer) As Integer
    Public ntk As Integer, LO(0 To Razmer) As Integer, NTTZ(0 To Razmer) As Integer
    Public hz(0 To Razmer) As Double, DLZ(0 To Razmer) As Double, DOGZ(0 To Razmer) As Double
    Public DDAZ(0 To Razmer) As Double, HOZ(0 To Razmer) As Double, OKTZ(0 To Razmer) As Double
    Public YKKL(0 To Razmer) As Double                                              'Чтение массивов
    Public NY(0 To Razmer) As Integer, ntt(0 To Razmer) As Integer, nycy(0 To Razmer) As Integer
    Public oci(0 To Razmer) As Double, OHT(0 To Razmer) As Double
    Public KoordX(0 To Razmer) As Double, KoordY(0 To Razmer) As Double
    Public KoordXc(0 To Razmer) As Double, KoordYc(0 To Razmer) As Double
    Public haim(0 To Razmer) As String, Ykl(0 To Razmer) As Double, DLYS(0 To Razmer) As Double
    Public Dog(0 To Razmer) As Double, DDA(0 To Razmer) As Double, ADL(0 To Razmer) As Double
    Public Ho(0 To Razmer) As Double, PAB(0 To Razmer) As Double, hgm As Double, hbm As Double
    Public AX As Double, ay As Double, A As Double, B_minProf As Double, aa As Double
    Public BB As Double, dob(0 To Razmer) As Double, p1(0 To Razmer) As Double
    Public zmax As Double, zmin As Double
    Public otn1 As Double, otn2 As Double, Diam As Double, Opis As String, nom As Integer
    Public dlsi As Double
    Public LEV(0 To 20, 0 To 10) As Integer, Prab(0 To 20, 0 To 10) As Integer
    Public ImyaGeo(0 To 50) As String, HtryhGeo(0 To 50) As String
    Public NomGeo(0 To 50) As Integer, nnGeo(0 To 10) As Integer
    Public HGeo(0 To 211, 0 To 10) As Double, AngelGeo(0 To 50) As Double
    Public ScalGeo(0 To 50) As Double, NomPoz As Integer, Pod_pic_tryb(0 To 100, 0 To 5) As String
    Public lolaOpen As Integer, PodOpen As Integer, PivHX As Double, PivHY As Double
    ''' <summary>
    ''' Cka_Tryb, Cka_H, Cka_Hat and Pere_Ot are read by read11 for indices 1 to Rec, the last four
    ''' blocks of its input file.
    ''' </summary>
    Public Cka_Tryb(0 To Razmer) As Double
    Public Cka_H(0 To Razmer) As Double, Cka_Hat(0 To Razmer) As Double, Pere_Ot(0 To Razmer) As Double
    Public nomDxf As Integer, jkonc As Integer, X_cher As Double, Y_cher As Double
    Public NaCris As Integer, Konris As Integer, Cm_y As Double
    Public Abris_to(0 To Razmer) As String, Osnov_to(0 To Razmer) As String
    Public Lxb As Integer, Верх_Табл As Double
    Public PodPlan(0 To Razmer) As String
    Public Pik_et(0 To Razmer) As String, Pik_et_Nom(0 To Razmer) As String
    Public Pik_et_Priv(0 To Razmer) As Double
    'Глобальные переменные профиля Z_GeoProfil
    Public njc As Integer, Pas_t As Double, Dli_t As Double
    Public Ris_PerOrd As Integer
    'Панели для выбора подтверждения (Халтура)
    Public ox21 As Integer, ox22 As Integer, ox23 As Integer, ox25 As Integer
    Public ox26 As Integer, ox27 As Integer, ox29 As Integer, ox31 As Integer
    Public ox32 As Integer, ox33 As Integer, ox35 As Integer, ox36 As Integer
    Public ox37 As Integer, ox41 As Integer, ox42 As Integer, ox43 As Integer
    Public ox44 As Integer, ox45 As Integer, ox46 As Integer, ox47 As Integer
    Public ox48 As Integer, ox49 As Integer, ox51 As Integer, ox52 As Integer
    Public ox53 As Integer, ox54 As Integer, ox55 As Integer, ox56 As Integer
    Public ox57 As Integer, ox58 As Integer, ox59 As Integer, Podpic_Внимание As Integer
    Public Vidacad As String

    'Глобальные переменные формы CO
    Public Met_FoRmCo
#End Region

End Module
