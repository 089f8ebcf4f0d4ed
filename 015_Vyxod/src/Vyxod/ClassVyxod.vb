' Registers AutoCAD commands that each load shared settings from the ZaldaTra/Startup registry
' section, run setup and read routines, then open a form or draw into the active drawing. Most
' commands first pass a two-step key check, DKLK4_open then DKLK4, each judged by Result being 0,
' and at the end close the Almaz object when the "internet" setting is "1". Data moves through
' state kept outside the class (DirR, Names, Nz and the per-point arrays), so a read routine has
' to fill it before the loops, forms or drawing routines that use it.
Imports System.Math
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports Almaz
Namespace Vyxod
Public Class ClassVyxod
    Public piket
    Public frmVidISH0
    Public n_Ctol
    ''' <summary>
    ''' Re-evaluated on every access, so after Documents.Open it refers to whichever document is
    ''' active at that moment.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            Return Autodesk.AutoCAD.ApplicationServices. _
                                        DocumentExtension.GetAcadDocument( _
                                    Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument)
        End Get
    End Property


    <CommandMethod("Korlin")> _
    Public Sub Korlin()
        ' A new Almaz object is made per command; any nonzero Result after either key step shows
        ' the message and skips all work.
        Almaz = New Almaz.Almaz3x000004
        DKLK4_open()
        If Result <> 0 Then
            MsgBox("Проблемы с ключом")
        Else
            DKLK4()
            If Result <> 0 Then
                MsgBox("Проблемы с ключом")
            Else
                frmKorlin = New frmKorlin0()
                ' The calculation range covers all points, 1 through Nz; Str$ stores Nz with a
                ' leading space when it is not negative.
                NaCris = 1
                Konris = Nz
                SaveSetting("ZaldaTra", "Startup", "Nom_Rac", Str$(Nz))
                Nastroyka()
                frmKorlin.Show()
            End If
        End If
        ' Runs whether or not the key check passed, so the Almaz object is closed on both paths.
        Internet = GetSetting("ZaldaTra", "Startup", "internet", "")
        If Internet = "1" Then
            Almaz.Close()
        End If

    End Sub
    <CommandMethod("NastrProf")> _
    Public Sub NastrProf()
        Nastroyka()
        ' DirR is read after Nastroyka, so OpenPodDwg uses the registry value.
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        OpenPodDwg()

    End Sub

    <CommandMethod("russ")> _
    Public Sub russ()
        ' Stores the language code twice: as the Rus setting and as the only line of file "SSSR."
        ' in DirR, which Output mode recreates each time.
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        nom = FreeFile()
        SaveSetting("ZaldaTra", "Startup", "Rus", "rus")
        FileOpen(nom, DirR & "SSSR.", OpenMode.Output)
        PrintLine(nom, "rus")
        FileClose(nom)

    End Sub
    <CommandMethod("ukrain")> _
    Public Sub ukrain()
        ' Same as russ, with the code "ukr".
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        nom = FreeFile()
        SaveSetting("ZaldaTra", "Startup", "Rus", "ukr")
        FileOpen(nom, DirR & "SSSR.", OpenMode.Output)
        PrintLine(nom, "ukr")
        FileClose(nom)
    End Sub
    <CommandMethod("VybPodPRF")> _
    Public Sub VybPodPRF()

        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
        frmPodpr = New frmPodpr0()

        frmPodpr.Show()

    End Sub
    <CommandMethod("Вычислить")>
    Public Sub Вычислить_r()
        Almaz = New Almaz.Almaz3x000004
        DKLK4_open()

        If Result <> 0 Then
            MsgBox("Проблемы с ключом")
        Else
            DKLK4()
            If Result <> 0 Then
                MsgBox("Проблемы с ключом")
            Else

                NaCris = 1
                Konris = Nz
                SaveSetting("ZaldaTra", "Startup", "Nom_Rac", Str$(Nz))

                Nastroyka()
                Load_Surface()
                nom = FreeFile()
                SaveSetting("ZaldaTra", "Startup", "eng", "1")
                ' Closes file number 1 if it is open, before the .fl1 file is opened under the
                ' FreeFile number taken above.
                FileClose(1)
                ' Leaving here closes the key first, as at the end of this command.
                If Dir(DirR & Names & ".fl1") = "" Then
                    Internet = GetSetting("ZaldaTra", "Startup", "internet", "")
                    If Internet = "1" Then Almaz.Close()
                    Exit Sub
                End If
                FileOpen(nom, DirR + Names + ".fl1", OpenMode.Input)
                read11()
                Dim dobax
                Dim nn0 As Integer
                Dim nn1 As Integer
                ' Points with No below 1000 get 2001, and four level arrays are lowered by 1; oci
                ' and OKT are recomputed in the later loop, so only OHT and HHT keep this shift.
                For i = 1 To Nz 'цикл от 1 до количества точек
                    If No(i) < 1000 Then
                        No(i) = 2001
                    End If
                    oci(i) = oci(i) - 1
                    OKT(i) = OKT(i) - 1
                    OHT(i) = OHT(i) - 1
                    HHT(i) = HHT(i) - 1
                Next
                FileClose(nom)
                frmVidISH = New frmVidISH0()

                frmVidISH.Show()
                запись()
                PAB(1) = 0
                PAB(1) = 0
                ' Cumulative distance: with AX = 2 and dl(1) = 10, PAB(2) = 0 + 20 = 20.
                For i = 2 To Nz ' Расчет Пути от начала тоннеля
                    If No(i) < 1000 Then No(i) = 2001
                    If Nse(i) = 0 Then Nse(i) = 1
                    dobax = 0
                    ' A segment shorter than 0.01 still advances the distance by 5, so consecutive
                    ' points never share a PAB value.
                    If dl(i - 1) < 0.01 Then dobax = 5
                    PAB(i) = PAB(i - 1) + dl(i - 1) * AX + dobax
                Next
                nn0 = 1
                nn1 = 0
                Dim aa(19000) As Double
                Dim bb(3000) As Double
                For i = 1 To Nz 'цикл от 1 до количества точек
                    If No(i) < 1000 Then No(i) = 2001

                    ' Nse was raised to at least 1 in the loop above, so the DLOK row index here
                    ' is never 0.
                    oci(i) =
                        h(i) - hgmin(i) -
                        DLOK(Nse(i), 1)
                    OKT(i) =
                        h(i) - hgmin(i) -
                        DLOK(Nse(i), 1)
                    ' For names starting with "K", each level must drop by at least 0.005 per unit
                    ' length: with oci(i-1) = 100 and dl(i-1) = 40 the limit is 99.8, so a
                    ' computed 100.3 becomes 99.8 while 99.5 is kept.
                    If Mid(Names, 1, 1) <> "K" Then GoTo dd
                    If i = 1 Then GoTo dd
                    If dl(i - 1) < 0.01 Then GoTo dd
                    If oci(i) < oci(i - 1) - dl(i - 1) * 0.005 Then GoTo dd
                    oci(i) = oci(i - 1) - dl(i - 1) * 0.005
                    OKT(i) = oci(i)

dd:
                Next

                For i = 2 To Nz
                    ' Gradient per segment, for example (99.8 - 100) / 40 = -0.005; segments of
                    ' length 0.01 or less leave their Ykl entry unchanged.
                    If dl(i - 1) > 0.01 Then Ykl(i - 1) = (oci(i) - oci(i - 1)) / dl(i - 1)
                Next

                запись()
                Вычислить()
            End If
        End If
        Internet = GetSetting("ZaldaTra", "Startup", "internet", "")
        If Internet = "1" Then
            Almaz.Close()
        End If

    End Sub
    <CommandMethod("Нарисовать")>
    Public Sub Нарисовать_R()
        Almaz = New Almaz.Almaz3x000004
        DKLK4_open()
        If Result <> 0 Then
            MsgBox("Проблемы с ключом")
        Else
            DKLK4()
            If Result <> 0 Then
                MsgBox("Проблемы с ключом")
            Else
                ' Reads its paths and Names straight from the registry rather than through
                ' Nastroyka, which runs only after the file is read.
                FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork", "")
                Disk = GetSetting("ZaldaTra", "Startup", "Disk", "")
                DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
                Names = GetSetting("ZaldaTra", "Startup", "Names", "")

                Чтение_OGraw()
                nom = 1
                nom = 5
                ' The .fl1 file is opened under fixed number 5, the number readFl1 reads from
                ' here.
                FileOpen(nom, DirR + Names + ".fl1", OpenMode.Input)
                readFl1()
                FileClose(nom)
                Nastroyka()
                Нарисовать()
                ' The result is saved next to the input as Names + "_prof.dwg".
                ThisDrawing.SaveAs((DirR + Names + "_prof.dwg"))
            End If
        End If
        Internet = GetSetting("ZaldaTra", "Startup", "internet", "")
        If Internet = "1" Then
            Almaz.Close()
        End If
    End Sub
    <CommandMethod("Htamp11")>
    Sub Htamp11()

        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        ' ThisDrawing is read again after Open, so SaveAs writes whichever document is then active
        ' back to ShtampPrav.dwg.
        ThisDrawing.Application.Documents.Open((DirR + "ShtampPrav.dwg"))
        ThisDrawing.SaveAs((DirR + "ShtampPrav.dwg"))
    End Sub
    <CommandMethod("CProf")>
    Sub CProf()
        Almaz = New Almaz.Almaz3x000004
        DKLK4_open()
        If Result <> 0 Then
            MsgBox("Проблемы с ключом")
        Else
            DKLK4()
            If Result <> 0 Then
                MsgBox("Проблемы с ключом")
            Else
                ' Nastroyka runs again after Zaldatra.dwg is opened, so its setup applies to the
                ' newly active drawing before drawing colours are set to black and layer Names +
                ' "_prof" is made current.
                Nastroyka()
                read12()

                NaCris = 1
                Konris = Nz
                ThisDrawing.Application.Documents.Open((DirR & "Zaldatra.dwg"))
                Nastroyka()
                Color_GEN.SetRGB(0, 0, 0)
                Color.SetRGB(0, 0, 0)
                Load_Surface()
                Sloi_Active(Names + "_prof")

                ChertProf()
            End If
        End If
        Internet = GetSetting("ZaldaTra", "Startup", "internet", "")
        If Internet = "1" Then
            Almaz.Close()
        End If
        ' Zoom frames x from -100 to the last point's distance plus 100 and y from -200 to 500; it
        ' runs even when the key check fails.
        tw1(0) = -100
        tw1(1) = -200
        tw2(0) = PAB(Nz) + 100
        tw2(1) = 500
        ThisDrawing.Application.ZoomWindow(tw1, tw2)
    End Sub
    <CommandMethod("Yzel_Prof")>
    Sub Yzel_Pro()
        Almaz = New Almaz.Almaz3x000004
        DKLK4_open()
        If Result <> 0 Then
            MsgBox("Проблемы с ключом")
        Else
            DKLK4()
            If Result <> 0 Then
                MsgBox("Проблемы с ключом")
            Else

                frmYzel = New frmYzel0()

                Nastroyka()
                read12()
                nom = 1
                ' Leaving here closes the key first, so the Almaz object is not left open when the
                ' .fl1 file is absent.
                If Dir(DirR & Names & ".fl1") = "" Then
                    Internet = GetSetting("ZaldaTra", "Startup", "internet", "")
                    If Internet = "1" Then Almaz.Close()
                    Exit Sub
                End If
                FileOpen(nom, DirR + Names + ".fl1", OpenMode.Input)
                read11()
                FileClose(nom)
                Верт_уз = 0
                ' Reset together with Верт_уз before the node form opens.
                Posl_To = 0
                frmYzel.Show()
            End If
        End If
        Internet = GetSetting("ZaldaTra", "Startup", "internet", "")
        If Internet = "1" Then
            Almaz.Close()
        End If


    End Sub
    '===============================================================================

    <CommandMethod("TabText")>
    Sub TabText()
        frmTab = New frmtab1()
        Nastroyka()
        Чтение_OGraw()
        ' The text table form works on layer "ТЕКСТ", made current before it shows.
        Sloi_Active("ТЕКСТ")
        frmTab.Show()
    End Sub

    <CommandMethod("Geo")>
    Sub geo()
        FrmGeo = New frmGeo0()
        Nastroyka()
        nom = FreeFile()
        ' With no .fl1 file the command ends without a message; the form object already exists but
        ' is not shown.
        If Dir(DirR + Names + ".fl1") = "" Then
            Exit Sub
        End If
        FileOpen(nom, DirR + Names + ".fl1", OpenMode.Input)
        read11()
        FileClose(nom)
        FrmGeo.Show()
    End Sub
    <CommandMethod("GeoCloi")>
    Sub GeoCloi()

        FrmGeoCloi = New FrmGeoCloi0()
        FrmGeoCloi.Show()
    End Sub

    <CommandMethod("zem")>
    Sub zem()

        Nastroyka()
        frmzem = New frmzem0()

        nom = FreeFile()
        ' Nastroyka runs first here, so DirR and Names are set before the .fl1 check; the form is
        ' shown only after read11 succeeds.
        If Dir(DirR + Names + ".fl1") = "" Then
            Exit Sub
        End If
        FileOpen(nom, DirR + Names + ".fl1", OpenMode.Input)
        read11()
        FileClose(nom)
        frmzem.Show()
    End Sub
    <CommandMethod("Pol_SO")>
    Sub Pol_SO()
        ' Setup runs before Polych_SO so that it sees current settings.
        Nastroyka()

        Polych_SO()
        Dim ua

    End Sub

End Class
End Namespace
