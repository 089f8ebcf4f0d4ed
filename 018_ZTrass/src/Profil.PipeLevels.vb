' Computes lower and upper levels around the value OKT(ii) at profile point ii and draws level
' markers along the profile. НизТрубы and ВерхТрубы choose a variant by the first letter of the
' shared Names. Every variant except ВерхТрубыK sets the shared Diam from DLOK rows of the
' adjacent segments Nse and offsets OKT(ii) by it. Рисование_otm_pri walks points 1 to Nz and
' compares Ho(i) with НизТрубы(i) to decide whether a marker sits at Ho(i) or Ho(i)+Dog(i). It
' then adds lines and text to the model space of ThisDrawing.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Module Profil
    ''' <summary>
    ''' Returns OKT(ii) minus half the chosen width, so OKT(ii) acts as the centre. An OKT(ii) at or
    ''' below -100 leaves the result at the Double default 0. Diam is module state and stays set
    ''' after the call.
    ''' </summary>
    Function НизТрубыG(ii) As Double
        ' Point 0 is treated as point 1; the change stays local because the parameter is passed by
        ' value.
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1)
        ' The last point takes the segment before it, Nse(Nz-1), instead of its own.
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1)
            ' An interior point takes the larger column-1 value of its two adjacent segments,
            ' unless dl(ii-1) is under 0.1, when only its own segment counts. Example: own 0.2,
            ' previous 0.3, dl(ii-1)=5 gives Diam 0.3, so OKT 100.5 yields 100.35.
            If Not (dl(ii - 1) < 0.1) Then
                If DLOK(Nse(ii), 1) < DLOK(Nse(ii - 1), 1) Then Diam = DLOK(Nse(ii - 1), 1)
            End If
        End If
        If OKT(ii) > -100 Then НизТрубыG = OKT(ii) - Diam * 0.5
    End Function

    ''' <summary>
    ''' Subtracts the full width, so OKT(Itr) acts as the top; ВерхТрубыK returns OKT(Itr) unchanged
    ''' to match.
    ''' </summary>
    Function НизТрубыK(Itr As Integer) As Double
        If Itr = 0 Then Itr = 1
        If Itr = 1 Then Diam = DLOK(Nse(Itr), 1)
        If Itr = Nz Then Diam = DLOK(Nse(Itr - 1), 1)
        If Itr <> 1 And Itr <> Nz Then
            Diam = DLOK(Nse(Itr), 1)
            If Not (dl(Itr - 1) < 0.1) Then
                If DLOK(Nse(Itr), 1) < DLOK(Nse(Itr - 1), 1) Then Diam = DLOK(Nse(Itr - 1), 1)
            End If
        End If
        If OKT(Itr) > -100 Then НизТрубыK = OKT(Itr) - Diam
    End Function

    ''' <summary>
    ''' Gives the same result as НизТрубыG; both dispatchers route W and B here.
    ''' </summary>
    Function НизТрубыB(ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1)
            If Not (dl(ii - 1) < 0.1) Then
                If DLOK(Nse(ii), 1) < DLOK(Nse(ii - 1), 1) Then Diam = DLOK(Nse(ii - 1), 1)
            End If
        End If
        If OKT(ii) > -100 Then НизТрубыB = OKT(ii) - Diam * 0.5
    End Function

    ''' <summary>
    ''' Uses DLOK column 5 instead of column 1 and subtracts the whole value.
    ''' </summary>
    Function НизТрубыT(ii) As Double

        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 5)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 5)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 5)
            If Not (dl(ii - 1) < 0.1) Then
                If DLOK(Nse(ii), 5) < DLOK(Nse(ii - 1), 5) Then Diam = DLOK(Nse(ii - 1), 5)
            End If
        End If
        If OKT(ii) > -100 Then НизТрубыT = OKT(ii) - Diam
    End Function

    Function НизТрубы(i) As Double
        ' Option Compare Text makes the letter test case-insensitive. Any other first letter, or
        ' an empty Names, leaves the result 0.
        If Mid(Names, 1, 1) = "W" Then НизТрубы = НизТрубыB(i)
        If Mid(Names, 1, 1) = "K" Then НизТрубы = НизТрубыK(i)
        If Mid(Names, 1, 1) = "B" Then НизТрубы = НизТрубыB(i)
        If Mid(Names, 1, 1) = "T" Then НизТрубы = НизТрубыT(i)
        If Mid(Names, 1, 1) = "G" Then НизТрубы = НизТрубыG(i)
    End Function

    Function ВерхТрубы(i) As Double
        If Mid(Names, 1, 1) = "W" Then ВерхТрубы = ВерхТрубыB(i)
        If Mid(Names, 1, 1) = "K" Then ВерхТрубы = ВерхТрубыK(i)
        If Mid(Names, 1, 1) = "B" Then ВерхТрубы = ВерхТрубыB(i)
        If Mid(Names, 1, 1) = "T" Then ВерхТрубы = ВерхТрубыT(i)
        If Mid(Names, 1, 1) = "G" Then ВерхТрубы = ВерхТрубыG(i)
    End Function

    ''' <summary>
    ''' Adds half the width, so this minus НизТрубыG equals Diam, e.g. 100.65 and 100.35 for OKT
    ''' 100.5 and Diam 0.3.
    ''' </summary>
    Function ВерхТрубыG(ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1)
            If Not (dl(ii - 1) < 0.1) Then
                If DLOK(Nse(ii), 1) < DLOK(Nse(ii - 1), 1) Then Diam = DLOK(Nse(ii - 1), 1)
            End If
        End If
        If OKT(ii) > -100 Then ВерхТрубыG = OKT(ii) + Diam * 0.5
    End Function

    ''' <summary>
    ''' No 0-to-1 mapping and no -100 check here, and Diam is left untouched.
    ''' </summary>
    Function ВерхТрубыK(Itr) As Double
        ВерхТрубыK = OKT(Itr)
    End Function

    Function ВерхТрубыB(ii) As Double
        If ii = 0 Then ii = 1
        If ii = 1 Then Diam = DLOK(Nse(ii), 1)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1)
        If ii <> 1 And ii <> Nz Then
            Diam = DLOK(Nse(ii), 1)
            If Not (dl(ii - 1) < 0.1) Then
                If DLOK(Nse(ii), 1) < DLOK(Nse(ii - 1), 1) Then Diam = DLOK(Nse(ii - 1), 1)
            End If
        End If
        If OKT(ii) > -100 Then ВерхТрубыB = OKT(ii) + Diam * 0.5

    End Function

    Function ВерхТрубыT(ii) As Double

        If ii = 0 Then ii = 1
        ' End points add column 1 minus columns 5 and 4 of their segment row above OKT(ii).
        If ii = 1 Then Diam = DLOK(Nse(ii), 1) - DLOK(Nse(ii), 5) - DLOK(Nse(ii), 4)
        If ii = Nz Then Diam = DLOK(Nse(ii - 1), 1) - DLOK(Nse(ii - 1), 5) - DLOK(Nse(ii - 1), 4)
        If ii <> 1 And ii <> Nz Then
            ' An interior point starts from column 6. When dl(ii-1) is at least 0.1, that is
            ' replaced by the previous segment's column 1 minus 5 minus 4, only if it exceeds the
            ' current segment's same difference.
            Diam = DLOK(Nse(ii), 6)
            If Not (dl(ii - 1) < 0.1) Then
                If DLOK(Nse(ii), 1) - DLOK(Nse(ii), 5) - DLOK(Nse(ii), 4) < DLOK(Nse(ii - 1), 1) - DLOK(Nse(ii - 1), 5) - DLOK(Nse(ii - 1), 4) Then Diam = DLOK(Nse(ii - 1), 1) - DLOK(Nse(ii - 1), 5) - DLOK(Nse(ii - 1), 4)
            End If
        End If
        If OKT(ii) > -100 Then ВерхТрубыT = OKT(ii) + Diam

    End Function

    ''' <summary>
    ''' Each marker is a 7-unit tick, a V arrow with its tip on the level, a vertical leader and a
    ''' 10-unit shelf. The shelf carries the level to two decimals and, below it, %%C with Dog(i)
    ''' times 1000. Drawing coordinates are profile values times 10, with dkah added to the level
    ''' before scaling.
    ''' </summary>
    Sub Рисование_otm_pri()
        Dim otm, otm2 As Double
        For i As Integer = 1 To Nz

            ' Points with Dog under 0.001 or Ho within 0.1 of zero get no marker.
            If Dog(i) < 0.001 Then GoTo 101
            If Math.Abs(Ho(i)) < 0.1 Then GoTo 101

            otm2 = Dog(i)
            ' Calling НизТрубы here also resets the shared Diam for this point.
            If Ho(i) > НизТрубы(i) Then
                otm = Ho(i)
                tw1(0) = PAB(i) * 10
                tw1(1) = (dkah + otm) * 10
            Else
                ' Ho at or below the pipe bottom: the marker is placed at Ho+Dog and hangs
                ' downward, with arms 3 below the tip and the shelf 6 below.
                otm = Ho(i) + Dog(i)
                Stroka = Disk + "\san\BAS\блоки\Otm_Niz.dwg "
                tw1(0) = PAB(i) * 10
                tw1(1) = (dkah + otm) * 10
                tw2(1) = tw1(1)
                tw2(0) = tw1(0) + 7
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
                tw1(0) = tw1(0) + 6
                tw2(0) = tw1(0) - 1
                tw2(1) = tw1(1) - 3
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
                tw2(0) = tw1(0) + 1
                tw2(1) = tw1(1) - 3
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
                tw2(0) = tw1(0)
                tw2(1) = tw1(1) - 6
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
                tw1(1) = tw2(1)
                tw2(0) = tw1(0) + 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
                tw1(1) = tw1(1) + 0.5
                tw1(0) = tw1(0) + 0.5
                Stroka = String.Format("{0:n2}", Ho(i) + Dog(i))
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                tw1(1) = tw1(1) - 2.6
                ' Adding 0.0001 stops Int from truncating a product stored just under a whole
                ' number, so 0.2 still gives 200. Str prefixes a positive number with a space.
                Stroka = " %%C" + Str(Int((Dog(i) + 0.0001) * 1000))
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
                GoTo 101
            End If

            ' Ho above the pipe bottom: the marker sits at Ho, with arms 3 above the tip and the
            ' leader rising 5 to the shelf.
            tw1(0) = PAB(i) * 10
            tw1(1) = (dkah + otm) * 10

            tw2(1) = tw1(1)
            tw2(0) = tw1(0) + 7

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000

            ' The arrow tip sits 6 right of the point, inside the tick, with arms 1 to either
            ' side.
            tw1(0) = tw1(0) + 6
            tw2(0) = tw1(0) - 1
            tw2(1) = tw1(1) + 3
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000

            tw2(0) = tw1(0) + 1
            tw2(1) = tw1(1) + 3
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000

            tw2(0) = tw1(0)
            tw2(1) = tw1(1) + 5
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000

            tw1(1) = tw2(1)
            tw2(0) = tw1(0) + 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000
            ' Text starts 0.5 right of and above the shelf end at height 2; the diameter line goes
            ' 2.6 lower.
            tw1(1) = tw1(1) + 0.5
            tw1(0) = tw1(0) + 0.5
            Stroka = String.Format("{0:n2}", Ho(i))

            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
            tw1(1) = tw1(1) - 2.6
            Stroka = " %%C" + Str(Int((Dog(i) + 0.0001) * 1000))
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2)
101:

        Next i
    End Sub
End Module
