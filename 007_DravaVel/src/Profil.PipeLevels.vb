' Computes lower and upper level values at a profile node by offsetting OKT by a size read from
' the DLOK table, then places level markers in the drawing's model space. The G, K, B and T
' variants share one row rule. The last node Nz uses the previous segment's Nse entry. An interior
' node whose preceding dl is at least 0.1 takes the larger of the two neighbouring sizes. Each
' variant except ВерхТрубыK leaves the chosen size in the shared Diam. НизТрубы and ВерхТрубы
' choose a variant by the first letter of Names, and Рисование_otm_pri calls НизТрубы per node to
' pick a marker.
Imports OdaX
Imports ODA

Partial Module Profil

    ''' <summary>
    ''' OKT is treated as the centre, so the result is OKT minus half the column-1 size. Index 0 is
    ''' mapped to 1, and ByVal keeps the caller's variable unchanged. When OKT(ii) is -100 or lower
    ''' the result is never assigned, so the function returns 0.
    ''' </summary>
    Public Function НизТрубыG(ByVal ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1)
            ' Example: at node 3, DLOK column 1 is 0.3 for its own segment and 0.4 for the one
            ' before. With dl(2)=0.5, Diam becomes 0.4; with dl(2)=0.05 it stays 0.3.
            If dl(ii - 1) >= 0.1 Then
                If DLOK(Nse(ii), 1) < DLOK(Nse(ii - 1), 1) Then Diam = DLOK(Nse(ii - 1), 1)
            End If
        End If
        If OKT(ii) > -100 Then
            НизТрубыG = OKT(ii) - Diam * 0.5
        End If
    End Function
    ''' <summary>
    ''' The row choice matches the G variant, but OKT acts as the top, so the full column-1 size is
    ''' subtracted.
    ''' </summary>
    Public Function НизТрубыK(ByVal Itr As Integer) As Double
        If Itr = 0 Then Itr = 1
        If Itr = 1 Then Diam = DLOK(Nse(Itr), 1)
        If Itr = Nz Then Diam = DLOK(Nse(Itr - 1), 1)
        If Itr <> 1 And Itr <> Nz Then
            Diam = DLOK(Nse(Itr), 1)
            If dl(Itr - 1) >= 0.1 Then
                If DLOK(Nse(Itr), 1) < DLOK(Nse(Itr - 1), 1) Then Diam = DLOK(Nse(Itr - 1), 1)
            End If
        End If
        If OKT(Itr) > -100 Then
            НизТрубыK = OKT(Itr) - Diam
        End If
    End Function
    Public Function НизТрубыB(ByVal ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1)
            If dl(ii - 1) >= 0.1 Then
                If DLOK(Nse(ii), 1) < DLOK(Nse(ii - 1), 1) Then Diam = DLOK(Nse(ii - 1), 1)
            End If
        End If
        If OKT(ii) > -100 Then
            НизТрубыB = OKT(ii) - Diam * 0.5
        End If
    End Function
    ''' <summary>
    ''' Column 5 replaces column 1, and the whole value is subtracted from OKT.
    ''' </summary>
    Public Function НизТрубыT(ByVal ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 5)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 5)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 5)
            If dl(ii - 1) >= 0.1 Then
                If DLOK(Nse(ii), 5) < DLOK(Nse(ii - 1), 5) Then Diam = DLOK(Nse(ii - 1), 5)
            End If
        End If
        If OKT(ii) > -100 Then
            НизТрубыT = OKT(ii) - Diam
        End If
    End Function
    ''' <summary>
    ''' Each If is tested on its own; W and B both map to the B variant. Any other first letter
    ''' leaves the result at 0.
    ''' </summary>
    Public Function НизТрубы(ByVal i) As Double
        If Mid(Names, 1, 1) = "W" Then
            НизТрубы = НизТрубыB(i)
        End If
        If Mid(Names, 1, 1) = "K" Then
            НизТрубы = НизТрубыK(i)
        End If
        If Mid(Names, 1, 1) = "B" Then
            НизТрубы = НизТрубыB(i)
        End If
        If Mid(Names, 1, 1) = "T" Then
            НизТрубы = НизТрубыT(i)
        End If
        If Mid(Names, 1, 1) = "G" Then
            НизТрубы = НизТрубыG(i)
        End If
    End Function
    Public Function ВерхТрубы(ByVal i) As Double
        If Mid(Names, 1, 1) = "W" Then
            ВерхТрубы = ВерхТрубыB(i)
        End If
        If Mid(Names, 1, 1) = "K" Then
            ВерхТрубы = ВерхТрубыK(i)
        End If
        If Mid(Names, 1, 1) = "B" Then
            ВерхТрубы = ВерхТрубыB(i)
        End If
        If Mid(Names, 1, 1) = "T" Then
            ВерхТрубы = ВерхТрубыT(i)
        End If
        If Mid(Names, 1, 1) = "G" Then
            ВерхТрубы = ВерхТрубыG(i)
        End If
    End Function
    Public Function ВерхТрубыG(ByVal ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1)
            If dl(ii - 1) >= 0.1 Then
                If DLOK(Nse(ii), 1) < DLOK(Nse(ii - 1), 1) Then Diam = DLOK(Nse(ii - 1), 1)
            End If
        End If
        If OKT(ii) > -100 Then
            ВерхТрубыG = OKT(ii) + Diam * 0.5
        End If
    End Function
    ''' <summary>
    ''' OKT is returned directly and Diam is not updated, so Diam keeps whatever the previous call
    ''' stored.
    ''' </summary>
    Public Function ВерхТрубыK(ByVal Itr) As Double
        ВерхТрубыK = OKT(Itr)
    End Function
    Public Function ВерхТрубыB(ByVal ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1)
            If dl(ii - 1) >= 0.1 Then
                If DLOK(Nse(ii), 1) < DLOK(Nse(ii - 1), 1) Then Diam = DLOK(Nse(ii - 1), 1)
            End If
        End If
        If OKT(ii) > -100 Then
            ВерхТрубыB = OKT(ii) + Diam * 0.5
        End If
    End Function
    Public Function ВерхТрубыT(ByVal ii) As Double
        If ii = 0 Then ii = 1
        ' The offset is column 1 minus columns 5 and 4. For example, 0.5 − 0.05 − 0.02 gives 0.43
        ' above OKT.
        If ii = 1 Then Diam = DLOK(Nse(ii), 1) - DLOK(Nse(ii), 5) - DLOK(Nse(ii), 4)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1) - DLOK(Nse(ii - 1), 5) - DLOK(Nse(ii - 1), 4)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1) - DLOK(Nse(ii), 5) - DLOK(Nse(ii), 4)
            If dl(ii - 1) >= 0.1 Then
                If DLOK(Nse(ii), 1) - DLOK(Nse(ii), 5) - DLOK(Nse(ii), 4) < DLOK(Nse(ii - 1), 1) - DLOK(Nse(ii - 1), 5) - DLOK(Nse(ii - 1), 4) Then Diam = DLOK(Nse(ii - 1), 1) - DLOK(Nse(ii - 1), 5) - DLOK(Nse(ii - 1), 4)
            End If
        End If
        If OKT(ii) > -100 Then
            ВерхТрубыT = OKT(ii) + Diam
        End If
    End Function

    ''' <summary>
    ''' Nodes 1 to Nz are drawn. Nodes with a near-zero Dog or Ho are skipped; the rest get a block,
    ''' a leader line and two text labels.
    ''' </summary>
    Sub Рисование_otm_pri()
        Dim ho1 As Double
        For i = 1 To Nz
            If Dog(i) < 0.001 Then GoTo mtk
            If Math.Abs(Ho(i)) < 0.1 Then GoTo mtk
            If Dog(i) < 0.001 Then GoTo mtk
            ' Calling НизТрубы here also overwrites Diam. A Ho at or below the computed lower
            ' level gets the Otm_Niz marker at Ho+Dog; otherwise the Otm_Ver marker goes at Ho.
            If Not (Ho(i) > НизТрубы(i)) Then
                ho1 = Ho(i) + Dog(i)
                Stroka = Disk & "\san\BAS\блоки\Otm_Niz.dwg "
                ' Drawing units are 10 per profile unit. Example: PAB=12.5, dkah=100, Ho=95.3,
                ' Dog=0.3 puts the block at (125, 1956).
                tw1(0) = PAB(i) * 10.0#
                tw1(1) = (dkah + ho1) * 10.0#
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0.0#, 1, 1, 1, 1)
                '-------------------------
                tw2(0) = tw1(0) + 7.0#
                tw2(1) = tw1(1)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = 0
                ' tw1 is moved after the block and line use it, placing the text 5 right and 2.5
                ' below. In the example this is (130, 1953.5) with text "95.60".
                tw1(1) = tw1(1) - 2.5#
                tw1(0) = tw1(0) + 5.0#
                Stroka = String.Format("{0:n2}", Ho(i) + Dog(i))
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.0)

                tw1(1) = tw1(1) - 2.5#
                ' %%C is the drawing diameter code. The added 0.0001 stops values like 0.3*1000
                ' truncating to 299, and Str adds a leading space, giving " %%C 300".
                Stroka = " %%C" & Str(Int((Dog(i) + 0.0001) * 1000.0#))
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.0)
            Else
                Stroka = Disk & "\san\BAS\блоки\Otm_Ver.dwg "
                ho1 = Ho(i)
                tw1(0) = PAB(i) * 10.0#
                tw1(1) = (dkah + ho1) * 10.0#
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0.0#, 1, 1, 1, 1)
                '-------------------------
                tw2(0) = tw1(0) + 7.0#
                tw2(1) = tw1(1)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = 0
                ' For the upper marker the first label sits 4.5 above the anchor. The diameter
                ' label follows 2.5 lower.
                tw1(1) = tw1(1) + 4.5#
                tw1(0) = tw1(0) + 5.0#
                Stroka = String.Format("{0:n2}", Ho(i))
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.0)
                tw1(1) = tw1(1) - 2.5#
                Stroka = " %%C" & Str(Int((Dog(i) + 0.0001) * 1000.0#))
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.0)
            End If
mtk:
        Next
    End Sub
End Module
