' Draws a network plan into the ZWCAD model space from the project's line files and labels its
' nodes. Cbod_PlanCeti wraps Cbod_PlCeti between two model-space entity counts. Cbod_PlCeti walks
' the names listed in obekt.pro. It loads each name's .fl1 file into shared arrays (KoordX/KoordY,
' No, Nse, dl, Nz) and draws from them with risPlanT, RisPlan_Fyt and YzlPlan_Abt. The routines
' pass data through module state, not parameters: T1 and T2 hold the current segment ends, Names
' the current line name and Koef_mas the drawing scale, so T2 must be set before YzlPlan_NCI,
' User_Tx or GranYzl runs.
Namespace Z_Vyxod
Partial Module Common5

    ''' <summary>
    ''' Gets the label angle from a temporary line drawn from node nac1's centre (T1) to T2 and
    ''' deleted at once. When both ends lie within 0.1 in x and in y, no line is drawn and the angle
    ''' stays 0; for example, T1 (10, 5) and T2 (10.05, 5.08) give Ygol = 0.
    ''' </summary>
    Sub YzlPlan_NCI(nac1)
        T1 = New Double() {KoordXc(nac1), KoordYc(nac1), 0}
        Ygol = 0
        If Math.Abs(T1(0) - T2(0)) > 0.1 Or Math.Abs(T1(1) - T2(1)) > 0.1 Then
1:          lineObj = ThisDrawing.ModelSpace.AddLine(T1, T2)
            Ygol = lineObj.Angle
            lineObj.Delete()
        End If
2:      Stroka = EckPlan(No(nac1))
        ' "Nol" and the empty string mean the node's No code has no label, so nothing is drawn.
        If Stroka <> "Nol" And Stroka <> "" Then
            ' Any error while adding the text jumps to 206 and leaves the routine without a label.
            On Error GoTo 206
209:        User_Tx(Ygol, Stroka, nac1)
            Exit Sub
        End If
206:
        Exit Sub
    End Sub

    ''' <summary>The node's text (EckPlan) at the node T2, turned along the link to it (Ygol).</summary>
    Sub User_Tx(ByVal Ygol As Double, ByVal Stroka As String, ByVal nac1 As Integer)
        TextObj = ThisDrawing.ModelSpace.AddText(Stroka, T2, Koef_mas)
        ' Rotation takes the angle the temporary line reported, so the text runs parallel to the
        ' link.
        TextObj.Rotation = Ygol
    End Sub

    ''' <summary>
    ''' Returns through Dob_y an offset of 1 or 0, chosen from the first characters of Names and the
    ''' node's No code, and leaves tw3 at T2 shifted by 1 in x and y. For example, Names "K2…" with
    ''' No 7 gives 1, and Names "B…" with No 10 or No 25 gives 0.
    ''' </summary>
    Sub GranYzl(nac1, ByRef Dob_y)
        Dob_y = 0
        tw3(0) = T2(0) + 1
        tw3(1) = T2(1) + 1
        If Mid(Names, 1, 1) = "B" Then
            If No(nac1) = 10 Then
                Dob_y = 0
            ElseIf No(nac1) >= 11 And No(nac1) <= 20 Then
                Dob_y = 1
            End If
        End If
        If Mid(Names, 1, 2) = "K1" Then
            If No(nac1) >= 1 And No(nac1) <= 20 Then
                Dob_y = 1
            End If
        End If
        If Mid(Names, 1, 2) = "K2" Then
            If No(nac1) >= 1 And No(nac1) <= 20 Then
                Dob_y = 1
                Exit Sub
            End If
        End If


        Exit Sub
    End Sub
    Sub TabText()
        ' Runs Nastroyka and Чтение_OGraw before Sloi_Active, the same setup order Cbod_PlanCeti
        ' uses.
        Nastroyka()
        Чтение_OGraw()
        Sloi_Active("ТЕКСТ")
    End Sub

    Sub Clean()


    End Sub
    Sub Cbod_PlanCeti()

        Nastroyka()
        Чтение_OGraw()
        ' The counts taken before and after Cbod_PlCeti bound the entities it added to model
        ' space.
        SbodPlan_SelObj = ThisDrawing.ModelSpace.Count
        ' Name_plan "0" makes Cbod_PlCeti process every name in obekt.pro instead of only the
        ' saved one.
        Name_plan = "0"


        Cbod_PlCeti()


        SbodPlan_SelObj_End = ThisDrawing.ModelSpace.Count


    End Sub

    Public Sub Cbod_PlCeti()
        Dim i As Object, i2 As Object, Tk(2) As Double
        ' A scale of 1 makes risPlanT pick the zcLnWt080 lineweight.
        Koef_mas = 1
        ' PrizPlan selects the base drawing: both plan kinds open it through OpenPodDwg, and the
        ' calculation scheme uses OpEngNetDwg followed by RisSuchSet.
        If PrizPlan = "План сети" Then OpenPodDwg()
        If PrizPlan = "Сводный план сети" Then OpenPodDwg()
        If PrizPlan = "Расчетная схема" Then OpEngNetDwg()
        If PrizPlan = "Расчетная схема" Then RisSuchSet()

        Dim Nom1 As Integer, NameOK As String
        ' NameOK is the name saved before the run; it goes back into the setting once all names
        ' are processed.
        NameOK = GetSetting("ZaldaTra", "Startup", "Names")
        Nom1 = FreeFile()
        FileOpen(Nom1, DirR + "obekt.pro", OpenMode.Input)
        Do Until EOF(Nom1)
            Names = LineInput(Nom1)
            If Name_plan = "0" Or NameOK = Names Then
                ' The setting is overwritten with each processed name, so routines that read the
                ' Names setting, such as read12, see the name being drawn.
                SaveSetting("ZaldaTra", "Startup", "Names", Names)
                cloi(0)
                ЦВЕТ(Names)
                Stroka = Mid(Names, 1, 2)
                nom = FreeFile()
                ' Names with no .fl1 file are skipped by Continue Do.
                If Dir(DirR + Names + ".fl1") <> "" Then
                    FileOpen(nom, DirR + Names + ".fl1", OpenMode.Input)
                    read11()
                    Call Piket()
                    Чтение_OGraw()
                    Dim fi As Object, k As Object
                    Dim n1 As Integer, i1 As Object, n2 As Integer, Npg As Object
                    fi = FreeFile()
                    FileOpen(fi, DirR + "Kloto.mpl", OpenMode.Output)
                    ' Kloto.mpl gets one row per segment: start x, y, end x, y, the NOMPG value
                    ' for code-13 nodes of B and G lines (otherwise 0), and a flag that is 0 when
                    ' the preceding dl is under 0.001. Nodes whose OprYg is near zero merge into
                    ' the next segment, because tw1 only advances when a row is written.
                    tw1(0) = KoordXc(1) : tw1(1) = KoordYc(1)
                    Npg = 0
                    For k = 2 To Nz
                        tw2(0) = KoordX(k)
                        tw2(1) = KoordY(k)
                        Npg = 0
                        If Not (Math.Abs(server.OprYg(k)) < 0.01) Then
                            If Mid(Names, 1, 1) = "B" Or Mid(Names, 1, 1) = "G" Then
                                If k < Nz And No(k) = 13 Then Npg = NOMPG(k)
                            End If
                            i1 = 1
                            If dl(k - 1) < 0.001 Then i1 = 0
                            PrintLine(fi, tw1(0), tw1(1), tw2(0), tw2(1), Npg, i1)
                            tw1(0) = tw2(0) : tw1(1) = tw2(1)
                            Npg = 0
                        End If
                    Next
                    ' After the loop k is Nz + 1, so the final row closes the segment to the last
                    ' node with the flag taken from dl(Nz).
                    i1 = 1
                    If dl(k - 1) < 0.001 Then i1 = 0
                    PrintLine(fi, tw1(0), tw1(1), tw2(0), tw2(1), Npg, i1)
                    FileClose(fi)
                    nom = FreeFile()
                    ' The .fl1 file is read a second time, so the shared arrays are reloaded
                    ' before drawing starts.
                    FileOpen(nom, DirR + Names + ".fl1", OpenMode.Input)
                    Call read11()
                    FileClose(nom)
                    '------------------------------
                    Tk(0) = KoordXc(1)
                    Tk(1) = KoordYc(1)
                    T1 = Tk
                    T2 = T1
                    Call YzlPlan_Abt(1)
                    i = 1
                    For k = 2 To Nz
                        Tk(0) = KoordX(k)
                        Tk(1) = KoordY(k)
                        T2 = Tk
                        Dim dt3 As Object
                        dt3 = T2
                        ' A new section or a No code of 40 or less resets the chain. T1 and T2
                        ' both jump to this node, and Stroka gets the line prefix: "T", or "Г"
                        ' plus the second character of a G name.
                        If Nse(k) <> Nse(k - 1) Or No(k) <= 40 Then
                            i = 0
                            If Mid(Names, 1, 1) = "T" Then
                                Stroka = "T"
                            End If
                            If Mid(Names, 1, 1) = "G" Then
                                Stroka = "Г" + Mid(Names, 2, 1)
                            End If
                            T1 = dt3
                            T2 = dt3
                        End If
                    Next
                    Tk(0) = KoordXc(1)
                    Tk(1) = KoordYc(1)
                    T1 = Tk
                    T2 = T1
                    Call YzlPlan_Abt(1)
                    ' Tunnel lines are drawn as multilines in runs. A run ends at node k when
                    ' dl(k) is 0.01 or less or k starts a new section, and the next run starts at
                    ' k + 1. For example, Nse 1,1,1,2 with larger dl values gives risPlanT(1, 4).
                    If Mid(Names, 1, 1) = "T" Then
                        n1 = 1
                        For k = 2 To Nz

                            If Not (dl(k) > 0.01 And Nse(k) = Nse(k - 1)) Then
                                n2 = k
                                risPlanT(n1, n2)
                                n1 = k + 1

                            End If
                        Next
                    End If
                    For k = 2 To Nz
                        Tk(0) = KoordX(k)
                        Tk(1) = KoordY(k)
                        T2 = Tk

                        Dim dt As Object
                        dt = T2
                        T1 = dt
                        T2 = dt
                        Call YzlPlan_Abt(k)
                    Next

                Else
                    Continue Do
                End If
                If NameOK = Names Then
                    If Mid(Names, 1, 1) <> "T" Then
                        ' для остальных линий кроме тоннелей
                        For i = 1 To Nz - 1
                            ' Only sections whose DLOK column 9 is non-zero get a RisPlan_Fyt
                            ' segment. It runs from node i to the first later node that is the
                            ' last node, has No below 21 or lies in another section, and is
                            ' skipped when the two points are closer than 0.01.
                            If DLOK(Nse(i), 9) <> 0 Then
                                dt3(0) = KoordX(i)
                                dt3(1) = KoordY(i)
                                T1 = dt3
                                For i2 = i + 1 To Nz
                                    If i2 = Nz OrElse No(i2) < 21 OrElse Nse(i) <> Nse(i2) Then
                                        Tk(0) = KoordX(i2)
                                        Tk(1) = KoordY(i2)
                                        T2 = Tk
                                        If Not (Math.Sqrt((dt3(0) - Tk(0)) ^ 2 + (dt3(1) - Tk(1)) ^ 2) < 0.01) Then
                                            T1(0) = dt3(0)
                                            T1(1) = dt3(1)
                                            T2(0) = Tk(0)
                                            T2(1) = Tk(1)
                                            RisPlan_Fyt(i)
                                        End If
                                        ' Setting i to i2 makes the outer loop resume after the
                                        ' segment's end node, so segments do not overlap.
                                        i = i2
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                    End If
                    '-----------------------
                    For i = 1 To Nz
                        Tk(0) = KoordX(i)
                        Tk(1) = KoordY(i)
                        T2 = Tk
                        Dim dt2 As Object
                        dt2 = T2
                    Next

                    ' This count marks model space after the section segments and before the
                    ' per-node drawing below.
                    Plan_SelObj_End = ThisDrawing.ModelSpace.Count
                    '-------------------
                    Tk(0) = KoordXc(1)
                    Tk(1) = KoordYc(1)
                    T1 = Tk
                    T2 = T1
                    Call YzlPlan_Abt(1)
                    ' Each node gets its RisPlan_Fyt drawing and then its YzlPlan_Abt drawing,
                    ' with T1 and T2 both on the node.
                    For i = 2 To Nz
                        Tk(0) = KoordX(i)
                        Tk(1) = KoordY(i)
                        T2 = Tk
                        Dim dt4 As Object
                        dt4 = T2
                        T1 = dt4
                        T2 = dt4
                        RisPlan_Fyt(i)
                        Call YzlPlan_Abt(i)
                    Next
                End If
            End If
        Loop
        Names = NameOK
        SaveSetting("ZaldaTra", "Startup", "Names", Names)
        FileClose(Nom1)
    End Sub
    Public Sub risPlanT(n_t As Integer, ttt As Integer)
        Dim i As Integer
        Dim tr1() As Double
        ' tr1 holds x, y, 0 for each node from n_t to ttt. For n_t 3 and ttt 5 it has 9 entries:
        ' node 3 at indices 0 to 2 and node 5 at 6 to 8.
        ReDim tr1((ttt - n_t + 1) * 3 - 1)
        dt4(0) = KoordX(n_t)
        dt4(1) = KoordY(n_t)
        T4 = dt4
        For i = n_t To ttt
            tr1((i - n_t + 1) * 3 - 3) = KoordX(i)
            tr1((i - n_t + 1) * 3 - 2) = KoordY(i)
            tr1((i - n_t + 1) * 3 - 1) = 0
        Next

        ' Any failure while creating or styling the multiline ends the routine without further
        ' changes.
        On Error GoTo 991
        Dim MlineObj As ZWCAD.ZcadMLine
        MlineObj = ThisDrawing.ModelSpace.AddMLine(tr1)
        MlineObj.TrueColor = Color_GEN
        ' The multiline scale comes from column 2 of the DLOK row for the run's first section.
        MlineObj.MLineScale = DLOK(Nse(n_t), 2)
        ' A Koef_mas of 3, or any other value not matched here, keeps the default lineweight.
        If Koef_mas = 1 Then MlineObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt080
        If Koef_mas = 2 Then MlineObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt158
        If Koef_mas > 3 Then MlineObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt200
        MlineObj.Update()

991:
    End Sub

    Public Sub read12()
        ' An error anywhere in reading still reaches ReadShechBKTG through label 999, so it runs
        ' on both paths.
        On Error GoTo 999
        nom = FreeFile()
        DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        Names = GetSetting("ZaldaTra", "Startup", "Names")
        Disk = GetSetting("ZaldaTra", "Startup", "Disk")
        FileOpen(nom, DirR + Names + ".fl1", OpenMode.Input)
        Call readFl1()
        ' B_minProf sits 10 below zmin; for example, zmin 152.3 gives 142.3.
        B_minProf = zmin - 10
        ReadShechBKTG()
        Exit Sub
999:    ReadShechBKTG()
    End Sub

End Module
End Namespace
