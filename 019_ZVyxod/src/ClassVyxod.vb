' Registers CAD commands that open forms, switch the interface language, and compute or draw
' profiles from project files. The guarded commands first create a COM object from a fixed class
' ID in DKLK5.Almaz, run DKLK4_open and then DKLK4, and jump to label 111 with a key message when
' Result is nonzero. After that, work flows through shared module variables such as DirR, Names
' and Nz: read11 or read12 load arrays, and forms or drawing routines consume them. Korlin,
' Вычислить_r, CProf and Yzel_Pro close the COM object at 111 when the internet setting is "1".
Imports System
Imports System.Windows.Forms
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.Runtime
Imports Almaz
 
Imports Zwm = EvnoTec.ZwManaged
Imports EvnoTec.ZwManaged

' 019's RootNamespace is Z_Vyxod; the class is built with the modules (015_Vyxod/src/Z_Vyxod).
Namespace Global.Z_Vyxod
Public Class ClassVyxod
Public piket, frmVidISH0 As Object
''' <summary>
''' Re-read on every access, so it returns whichever document is active at that moment, cast to
''' ZcadDocument.
''' </summary>
Public Readonly Property ThisDrawing() As ZWCAD.ZcadDocument
   Get
   Return CType(EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument, ZWCAD.ZcadDocument)
   End Get
End Property
Public n_Ctol As Object

	<CommandMethod("Korlin")> _
Public Sub Korlin()
        ' Order matters: the object must exist before DKLK4_open, and DKLK4 runs only after that
        ' succeeds; each sets Result, and any nonzero value skips the form.
        Dim NameType As System.Guid = New System.Guid("B983D5A6-5D77-41C1-B9C1-02B8ACCEABE4")
        DKLK5.Almaz = Activator.CreateInstance(System.Type.GetTypeFromCLSID(NameType))
        DKLK4_open()
        If Result <> 0 Then
            MsgBox("Проблемы с ключом")
            GoTo 111
        End If
        DKLK4()
        If Result <> 0 Then
            MsgBox("Проблемы с ключом")
            GoTo 111
        End If
        frmKorlin = New frmKorlin0
        ' The range spans points 1 to Nz; Str(Nz) stores the count with a leading space for
        ' nonnegative values.
        NaCris = 1
        Konris = Nz
        SaveSetting("ZaldaTra", "Startup", "Nom_Rac", Str(Nz))
        Call Nastroyka()
        frmKorlin.Show()
111:    Internet = GetSetting("ZaldaTra", "Startup", "internet", "")
        ' Reached on success and on key failure alike, so the COM object is closed in both cases
        ' when the setting is "1".
        If Internet = "1" Then
            DKLK5.Almaz.Close()
        End If

    End Sub

	<CommandMethod("NastrProf")> _
Public Sub NastrProf() 
   Call Nastroyka()
' DirR is re-read after Nastroyka so OpenPodDwg uses the stored directory.
DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
Call OpenPodDwg()
End Sub

	<CommandMethod("russ")> _
Public Sub russ() 
DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
nom = FreeFile()
' The language choice is kept twice, in the Rus setting and as one line in SSSR. under DirR,
' overwritten each time; ukrain does the same with ukr.
SaveSetting("ZaldaTra", "Startup", "Rus", "rus")
FileOpen(nom, DirR + "SSSR.", OpenMode.Output)
PrintLine(nom, "rus")
FileClose(nom)
End Sub
	<CommandMethod("ukrain")> _
Public Sub ukrain() 
DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
nom = FreeFile()
SaveSetting("ZaldaTra", "Startup", "Rus", "ukr")
FileOpen(nom, DirR + "SSSR.", OpenMode.Output)
PrintLine(nom, "ukr")
FileClose(nom)
End Sub





	<CommandMethod("VybPodPRF")> _
Public Sub VybPodPRF() 
DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
frmPodpr = New frmPodpr0
frmPodpr.Show()
End Sub

	<CommandMethod("Вычислить")> _
Public Sub Вычислить_r() 		
	   Dim NameType As System.Guid = New System.Guid("B983D5A6-5D77-41C1-B9C1-02B8ACCEABE4") 
       Dim dobax As Object
       Dim Ksh, Nt As Integer
       Dim vvod(), sign() As Double
     
            DKLK5.Almaz = Activator.CreateInstance(System.Type.GetTypeFromCLSID(NameType))
        DKLK4_open()
        If Result <> 0 Then
            MsgBox("Проблемы с ключом")
            GoTo 111
        End If
        DKLK4()
        If Result <> 0 Then
            MsgBox("Проблемы с ключом")
            GoTo 111
        End If
    
        NaCris = 1
        Konris = Nz
        SaveSetting("ZaldaTra", "Startup", "Nom_Rac", Str(Nz))
        Call Nastroyka()
        Call Load_Surface()

        nom = FreeFile()
        SaveSetting("ZaldaTra", "Startup", "eng", "1")
        FileClose(1)
        ' Without the .fl1 file for the current Names, the calculation is skipped and control goes
        ' to the closing step at 111.
        If Dir(DirR + Names + ".fl1") = "" Then
            GoTo 111
        End If
        FileOpen(nom, DirR + Names + ".fl1", OpenMode.Input)
        Call read11()
' Adjusts the loaded data: No below 1000 becomes 1001 and the four level arrays drop by 1; Запись
' at 139 sees these values, while oci and OKT are recomputed below.
For i = 1 To Nz
If No(i) < 1000 Then
No(i) = 1001
End If
oci(i) = oci(i) - 1
OKT(i) = OKT(i) - 1
 OHT(i) = OHT(i) - 1 : HHT(i) = HHT(i) - 1
Next

        FileClose(nom)
   
   
        frmVidISH = New frmVidISH0
	    frmVidISH.Show()
	
		
        Call Запись()

        ' PAB holds cumulative positions: each step adds dl(i-1) times AX, plus 5 when that
        ' segment is shorter than 0.01. With AX = 2 and dl(1) = 20, PAB(2) = 40; then dl(2) =
        ' 0.005 gives PAB(3) = 40 + 0.01 + 5 = 45.01.
        PAB(1) = 0
        PAB(1) = 0
        For i = 2 To Nz

            If No(i) < 1000 Then No(i) = 2001
            ' For points 2 to Nz, this keeps the DLOK row index used at 161 from being 0.
            If Nse(i) = 0 Then Nse(i) = 1

            dobax = 0
            If dl(i - 1) < 0.01 Then dobax = 5
            PAB(i) = PAB(i - 1) + dl(i - 1) * AX + dobax
        Next
        Ksh = 1
        Nt = 0
        ReDim vvod(19000)

        ReDim sign(3000)


        For i = 1 To Nz
            If No(i) < 1000 Then No(i) = 1001
            oci(i) = h(i) - hgmin(i) - DLOK(Nse(i), 1)
            OKT(i) = h(i) - hgmin(i) - DLOK(Nse(i), 1)

            ' Only for Names starting with K, and only past the first point on segments of at
            ' least 0.01, each level is forced to fall at least 0.005 per unit of dl below the
            ' previous, already adjusted level. Example: oci(1) = 100 and dl(1) = 20 give a limit
            ' of 99.9; 99.95 is lowered to 99.9, while 99.5 stays.
            If Mid(Names, 1, 1) <> "K" Then GoTo 1
            If i = 1 Then GoTo 1
            If dl(i - 1) < 0.01 Then GoTo 1
            If oci(i) < oci(i - 1) - dl(i - 1) * 0.005 Then GoTo 1

            oci(i) = oci(i - 1) - dl(i - 1) * 0.005
            OKT(i) = oci(i)
1:


        Next
        For i = 2 To Nz
            ' Slopes are taken only for segments longer than 0.01, avoiding division by a
            ' near-zero length; the example above gives -0.1 / 20 = -0.005.
            If dl(i - 1) > 0.01 Then Ykl(i - 1) = (oci(i) - oci(i - 1)) / dl(i - 1)
        Next


        Call Запись()

        ' The final calculation runs after the second Запись, on the adjusted oci, OKT and Ykl.
        Call Вычислить()

111:    Internet = GetSetting("ZaldaTra", "Startup", "internet", "")
        If Internet = "1" Then
            DKLK5.Almaz.Close()
        End If

End Sub

	<CommandMethod("Нарисовать")> _
Public Sub Нарисовать_R() 
Dim NameType As System.Guid = New System.Guid("B983D5A6-5D77-41C1-B9C1-02B8ACCEABE4")
DKLK5.Almaz = Activator.CreateInstance(System.Type.GetTypeFromCLSID(NameType))
    DKLK4_open()
    If Result <> 0 Then
        MsgBox("Проблемы с ключом")
        GoTo 111
    End If
    DKLK4()
    If Result <> 0 Then
        MsgBox("Проблемы с ключом")
        GoTo 111
    End If
frmKorlin = New frmKorlin0
NaCris = 1
Konris = Nz
SaveSetting("ZaldaTra", "Startup", "Nom_Rac", Str(Nz))
Call Nastroyka()
Call read12()
NaCris = 1
Konris = Nz
 
' The template Zaldatra.dwg from DirR is opened after read12 loads the data; Nastroyka runs again,
' colors are set to black and layer Names_prof is made current before ChertProf draws.
ThisDrawing.Application.Documents.Open(DirR + "Zaldatra.dwg")
Call Nastroyka()
Color_GEN.SetRGB(0, 0, 0)
Color.SetRGB(0, 0, 0)
Call Load_Surface()
Sloi_Active(Names + "_prof")
 Call ChertProf()
111:
End Sub
	<CommandMethod("Htamp11")> _
Public Sub Htamp11() 
DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
' Opens ShtampPrav.dwg from DirR and saves ThisDrawing under that same path.
ThisDrawing.Application.Documents.Open(DirR + "ShtampPrav.dwg")
ThisDrawing.SaveAs((DirR + "ShtampPrav.dwg"))
End Sub
	<CommandMethod("CProf")> _
Public Sub CProf() 
Dim NameType As System.Guid = New System.Guid("B983D5A6-5D77-41C1-B9C1-02B8ACCEABE4")
DKLK5.Almaz = Activator.CreateInstance(System.Type.GetTypeFromCLSID(NameType))
    DKLK4_open()
    If Result <> 0 Then
        MsgBox("Проблемы с ключом")
        GoTo 111
    End If
    DKLK4()
    If Result <> 0 Then
        MsgBox("Проблемы с ключом")
        GoTo 111
    End If

' Follows the same drawing sequence as Нарисовать_R without creating frmKorlin.
Call Nastroyka()

Call read12()
NaCris = 1
Konris = Nz
ThisDrawing.Application.Documents.Open(DirR + "Zaldatra.dwg")
Call Nastroyka()
Color_GEN.SetRGB(0, 0, 0)
Color.SetRGB(0, 0, 0)
Call Load_Surface()
Sloi_Active(Names + "_prof")
Call ChertProf()
111:   Internet = GetSetting("ZaldaTra", "Startup", "internet", "")
If Internet = "1" Then
DKLK5.Almaz.Close
End If
End Sub

	<CommandMethod("Yzel_Prof")> _
Public Sub Yzel_Pro()
Dim NameType As System.Guid = New System.Guid("B983D5A6-5D77-41C1-B9C1-02B8ACCEABE4")
DKLK5.Almaz = Activator.CreateInstance(System.Type.GetTypeFromCLSID(NameType))
   
    DKLK4_open()
    If Result <> 0 Then
        MsgBox("Проблемы с ключом")
        GoTo 111
    End If
    DKLK4()
    If Result <> 0 Then
        MsgBox("Проблемы с ключом")
        GoTo 111
    End If
    
frmYzel = New frmYzel0
Call Nastroyka()

Call read12()
 ' Uses fixed file number 1 for the .fl1 read; if the file is missing it jumps to the closing step
 ' and the form is not shown.
 nom = 1

        If Dir(DirR + Names + ".fl1") = "" Then
            GoTo 111
        End If
        FileOpen(nom, DirR + Names + ".fl1", OpenMode.Input)
        Call read11()
        FileClose(nom)
        Верт_уз = 0
        ' Верт_уз and Posl_To are reset to 0 before frmYzel opens.
        Posl_To = 0
        frmYzel.Show()
111:     Internet = GetSetting("ZaldaTra", "Startup", "internet", "")
If Internet = "1" Then
DKLK5.Almaz.Close
End If
End Sub
	<CommandMethod("TabText")> _
Public Sub TabText()
' Reads drawing data with Чтение_OGraw and makes layer ТЕКСТ current before the table form opens.
frmTab = New frmtab1
Nastroyka()
Чтение_OGraw()
Sloi_Active("ТЕКСТ")
frmTab.Show()

End Sub
	<CommandMethod("Geo")> _
Public Sub geo() 
' geo and zem load the current .fl1 through read11 before showing their forms, exit quietly when
' it is missing, and make no key check.
FrmGeo = New frmGeo0
Nastroyka()
nom = FreeFile()
        If Dir(DirR + Names + ".fl1") = "" Then
           Exit Sub
        End If
        FileOpen(nom, DirR + Names + ".fl1", OpenMode.Input)
        Call read11()
        FileClose(nom)
FrmGeo.Show()

End Sub
	<CommandMethod("GeoCloi")> _
Public Sub GeoCloi()
FrmGeoCloi = New FrmGeoCloi0
FrmGeoCloi.Show()
End Sub
Public Sub CloiPor()

End Sub
	<CommandMethod("zem")> _
Public Sub zem() 
Nastroyka()
frmzem = New frmzem0
nom = FreeFile()
        If Dir(DirR + Names + ".fl1") = "" Then
           Exit Sub
        End If
        FileOpen(nom, DirR + Names + ".fl1", OpenMode.Input)
        Call read11()
        FileClose(nom)
frmzem.Show()
End Sub
	<CommandMethod("coexe")> _
Public Sub Co()
Nastroyka()
' Starts CO_Yzel.exe under the san\prof folder of the Disk path, minimized with focus; Shell
' returns without waiting for it.
Shell(Disk + "\san\prof\CO_Yzel.exe", AppWinStyle.MinimizedFocus)
111:

End Sub
	<CommandMethod("Pol_SO")> _
Public Sub Pol_SO()
Nastroyka()
Polych_SO()
111:

End Sub
End Class
End Namespace
