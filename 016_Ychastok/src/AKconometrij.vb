' Builds AutoCAD model-space geometry for pipe runs and wells through the COM document of the
' active drawing. Public module-level variables hold the state these routines share. Колодец draws
' a faceted vertical shaft with rim circles around tw1, and Цилиндр lays a solid cylinder between
' tw1 and tw2. канал derives two values from the h, OKT and DLOK tables and passes them to
' Плоскость. Callers must fill tw1, tw2 and the per-index tables first, and each routine
' overwrites several shared tw arrays.
Imports Vyxod
Imports Vyxod.Massivy
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices
Imports System.Guid
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports AcadMod = Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Namespace Ychastok
Module AKconometrij
  ''' <summary>
  ''' Each read fetches the document that is active at that moment, so new entities go into the
  ''' current drawing's model space.
  ''' </summary>
  Public ReadOnly Property ThisDrawing As Interop.AcadDocument
    Get
      Return Application.DocumentManager.MdiActiveDocument.GetAcadDocument()
    End Get
  End Property
  ''' <summary>
  ''' Цилиндр reads radius and permanently replaces any value below 0.001 with 0.05.
  ''' </summary>
  Public radius, radiusF As Double
  Public Yzel As String
  Public Y_nac1 As String
  Public Y_Kon1 As String
  Public dia_oc
  Public Ddddd As String
  Public Me_dim, K_od1, met_st As Integer
  Public cyrcle As Interop.Common.AcadCircle
  Public D_ocn, D_dop As String
  Public cos_f, sin_f
  Public Первая As Long
  Public a_max
  Public nj_s, metka, pod
  Public Nap, Nap_X, Nap_Y, Nap_Z As Double
  Public dobax, Met_poz
  Public N_DataGridView5 As Integer
  Public nn_DataGridView4 As Integer
  Public Nct_g2 As Integer
  Public n_DataGridView1 As Integer
  Public ygol_1 As Double
  Public ygol_2 As Double
  Public ygol_3 As Double
  Public ygol_4 As Double
  Public Dia_1 As Double
  Public Dia_2 As Double
  Public Dia_3 As Double
  Public Dia_4 As Double
  Public Ygol_Gor As Double
  Public Ygol_Ver As Double
  Public p_pol
  Public N_obor As Integer
  Public Kolod As String
  Public N_detbas As Integer
  Public Nom_Yzl As String
  Public Vol_bas As Integer
  Public Vol_CO As Integer
  Public Diam As String
  Public Creda As String
  Public Mater As String
  Public NamOgrawBegin As String
  Public NamOgrawEnd As String
  Public Nam_Tab_xml As String
  Public n_Ctol As Integer
  Public n_Ob As Integer
  Public Nom_sech_In As String
  Public Nom_sech_Out As String
  Public n_strok_sech As Integer
  Public Materialy
  Public Diametry
  Public Nas
  Public dia_tr
  Public D1, D2
  Public dia_p
  Public fdl, fdl1 As Double
  Public NOM_t
  Public Name_yz
  Public Kol_yz
  Public Ygol_det1 As Double
  Public Name_d
  Public Nap_xy, Del_Z
  Public K_rac As Double, Priz_N
  Public N_t0 As Integer = 0, n_im_ob As Integer = 0
  Public im_ob(99)
  Public n_CtR_Tryb As Integer = -1
  Public X_oci(16) As Double
  Public name_ob(200) As String, N_name_ob(200) As Integer
  Public C_xyz0(2), C_xyz1(2), C_xyz2(2), C_xyz3(2), C_xyz4(2) As Double
  Public X_ctyk(20), Y_ctyk(20), Z_ctyk(20) As Double
  Public Xn_ctyk(20), Yn_ctyk(20), Zn_ctyk(20) As Double
  Public Nn_ctyk As Integer = 0
  Public Ygol_vra As Double = Math.PI
  Public y_oci(16) As Double, N_p_o As Integer = 1
  Public G135 As Integer = 0                             'k.3
  Public G7911 As Integer = 0                            'k.3
  Public B246 As Integer = 0
  Public B81012 As Integer = 0
  Public nA As Integer = 0
  Public Im_n(999) As String, Dmi_n(999) As Integer, Dma_x(999) As Integer, DLi_n(999) As Integer, Sir_x(999) As Integer
  Public A_s As Double = 0.001
  Public T_cen(2) As Double, T_Nap(2) As Double, T_PG(2) As Double
  Public L_oci As Double = 0.0, L_Per As Double = 0.0
  Public Poi_n(300)
  Public Nom_Kod_str As Integer = 0
  Public Nom_Kod_arm As Integer = 0
  Public Nom_Kod(200, 2) As Integer
  Public t_otm(2), dl_s(10) As Double, Kod_S(2, 10) As Integer
  Public N_dop_tr As Integer = 0
  Public Rasst_x As Double = 1
  Public Rasst_y As Double = -1
  Public L_S(20) As Double
  Public Name_Row(30) As String
  Public N_Si_Row(30) As Integer
  Public Sub канал(i)
    Dim vu
    ' Column 2 of the DLOK row for section Nse(i) becomes fgh, which Плоскость halves into a
    ' sideways offset.
    Dim db As Object = DLOK(Nse(i), 2)
    ' A zero result keeps the h-based elevations in Плоскость, while any other value switches it
    ' to elevations from section i-1.
    vu = h(i) - OKT(i) - DLOK(Nse(i), 5) 'км -2- км - 5-
    Плоскость(i, vu, db) '----------тупой канал
  End Sub
  Public Sub Колодец(ByVal i As Object)
    Color_GEN.SetRGB(165, 165, 0)   '----тупой нижний контур
    Dim face As Interop.Common.Acad3DFace
    ' Thirty 12-degree wedges approximate a radius-1 circle around tw1, running from 0.5 below
    ' OKT(i) up to h(i). Repeating the fourth corner makes each face a triangle, so every wedge
    ' needs two.
    For k As Integer = 0 To 29
      tw2(0) = tw1(0) + 1.0 * Math.Cos((2 * Math.PI / 30) * k)
      tw2(1) = tw1(1) + 1.0 * Math.Sin((2 * Math.PI / 30) * k)
      tw2(2) = OKT(i) - 0.5
      tw3(0) = tw1(0) + 1.0 * Math.Cos((2 * Math.PI / 30) * (k + 1))
      tw3(1) = tw1(1) + 1.0 * Math.Sin((2 * Math.PI / 30) * (k + 1))
      tw3(2) = OKT(i) - 0.5
      tw4(0) = tw2(0) : tw4(1) = tw2(1) : tw4(2) = h(i)
      tw5(0) = tw3(0) : tw5(1) = tw3(1) : tw5(2) = h(i)
      face = ThisDrawing.ModelSpace.Add3DFace(tw2, tw3, tw4, tw4)
      face.TrueColor = Color_GEN
      face = ThisDrawing.ModelSpace.Add3DFace(tw4, tw5, tw3, tw3)
      face.TrueColor = Color_GEN
    Next
    ' Rim circles of radius 0.7, 1 and 1.25 sit at h(i), and cyrcle keeps only the last one.
    tw5(0) = tw1(0) : tw5(1) = tw1(1) : tw5(2) = h(i)
    cyrcle = ThisDrawing.ModelSpace.AddCircle(tw5, 0.7)
    cyrcle.Lineweight = ACAD_LWEIGHT.acLnWt080 : cyrcle.TrueColor = Color_GEN
    cyrcle = ThisDrawing.ModelSpace.AddCircle(tw5, 1)
    cyrcle.Lineweight = ACAD_LWEIGHT.acLnWt080 : cyrcle.TrueColor = Color_GEN
    cyrcle = ThisDrawing.ModelSpace.AddCircle(tw5, 1.25)
    cyrcle.Lineweight = ACAD_LWEIGHT.acLnWt080 : cyrcle.TrueColor = Color_GEN
  End Sub    '-------- колодец
  Public Sub Цилиндр()
    Dim dob1, dob2, kf As Object
    Dim sc As Autodesk.AutoCAD.Interop.Common.Acad3DSolid
    ' Midpoint elevation is scaled by server.RB_mas, the same factor the length below applies to
    ' Z.
    tw5(0) = (tw1(0) + tw2(0)) / 2
    tw5(1) = (tw1(1) + tw2(1)) / 2
    tw5(2) = (tw1(2) + tw2(2)) / 2 * server.RB_mas
    tw3(0) = tw5(0)
    tw3(1) = tw5(1)
    ' A temporary line gives the plan angle and is deleted at once; tw1=(0,0,0) and tw2=(3,4,0)
    ' give kf≈0.927.
    lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2) : kf = lineLi.Angle : lineLi.Delete()
    dob1 = Math.Sqrt((tw1(0) - tw2(0)) ^ 2 + (tw1(1) - tw2(1)) ^ 2 + (tw1(2) * server.RB_mas - tw2(2) * server.RB_mas) ^ 2)
    ' Coincident ends give no axis, so nothing is drawn.
    If dob1 = 0 Then Exit Sub
    ' cos_f is the scaled rise over the length. Near zero the run is flat and the tilt stays π/2,
    ' which also avoids dividing by zero. In the example the length is 5, cos_f is 0 and dob2 is
    ' π/2.
    cos_f = (tw1(2) * server.RB_mas - tw2(2) * server.RB_mas) / dob1 : sin_f = Math.Sqrt(1 - cos_f ^ 2) : dob2 = Math.PI / 2
    If Math.Abs(cos_f) > 0.0001 Then dob2 = Math.Atan(sin_f / cos_f)
    ' tw4 is offset from the midpoint at right angles to the run in plan, giving the tilt axis;
    ' the example yields tw5=(1.5,2,0) and tw4=(-3.5,5.75,0).
    tw4(0) = tw5(0) + (tw1(1) - tw5(1)) * dob1 * 0.5 : tw4(1) = tw5(1) - (tw1(0) - tw5(0)) * dob1 * 0.5 : tw4(2) = tw5(2)
    Dim A4(2) As Double
    If radius < 0.001 Then radius = 0.05
    ' The solid starts upright at tw5 with height dob1. Turning it by kf about Z and then by dob2
    ' about tw4–tw5 lays it along the run.
    sc = ThisDrawing.ModelSpace.AddEllipticalCylinder(tw5, radius, radius, dob1)
    sc.Rotate(tw5, kf) : sc.Rotate3D(tw4, tw5, dob2) : sc.TrueColor = Color
  End Sub
  Public Sub Плоскость(ByVal i, ByVal dob, ByVal fgh)
    tw5(0) = tw1(0) : tw5(1) = tw1(1) : tw5(2) = h(i) - dob
    tw6(0) = tw2(0) : tw6(1) = tw2(1) : tw6(2) = h(i + 1)
    If dob = 0 Then
    Else
      ' With nonzero dob, both ends come from section i-1 (OKT less DLOK columns 5 and 3), and the
      ' far end rises by Ykl(i-1)·dl(i-1); i must then be at least 1.
      tw5(2) = OKT(i - 1) - DLOK(Nse(i - 1), 5) - DLOK(Nse(i - 1), 3)
      tw6(2) = OKT(i - 1) - DLOK(Nse(i - 1), 5) - DLOK(Nse(i - 1), 3) + Ykl(i - 1) * dl(i - 1)
    End If
    ' Runs shorter than 0.01 get no plane.
    If dl(i) < 0.01 Then Exit Sub
    Dim dbd As Object
    ' B_s and C_s become the absolute sine and cosine of the plan direction. tw1=(0,0) and
    ' tw2=(4,3) give dbd=0.75, B_s=0.6 and C_s=0.8, so fgh=2 puts tj(1) 0.8 below tw5(1).
    dbd = (tw5(1) - tw6(1)) / (tw5(0) - tw6(0))
    Dim tj(2), tj1(2), tj2(2), tj3(2), B_s As Double, C_s As Double
    B_s = 1 : If tw5(0) <> tw6(0) Then B_s = Math.Sqrt(dbd ^ 2 / (dbd ^ 2 + 1))
    C_s = Math.Sqrt(1 - B_s ^ 2) : tj(1) = tw5(1) - fgh * C_s * 0.5
  End Sub
End Module
End Namespace
