' Draws parts of a profile drawing into the model space of the active CAD document. All the
' routines share module-level point arrays (tw1 to tw4) that they overwrite, and they map a
' chainage value to x through PAB(k)*10 over the points NaCris to Konris. ШкалаОтметок draws the
' elevation scale at 10 drawing units per metre. РисованиеОткоса, Подпись_трубы and PoldpicPokrut
' draw slope blocks, pipe labels and a strip of surface types along the profile.
Namespace Z_Vyxod
Module PodprofilnyPlan
    Public ReadOnly Property ThisDrawing As ZWCAD.ZcadDocument
        Get
            ' Looked up again on each access, so it follows whichever document is active.
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument ' Gets ZCAD AcadDocument
        End Get
    End Property
    
    'Шкала высотных отметок #############################################################
    Sub ШкалаОтметок(ByVal X_so As Double, ByVal Y_so As Double)
        Otm_min = 9999
        Otm_max = -999
        Dim haim As Integer, Ots As Object
        Ots = 0
        ' Both h(1..Nz) and the pipe-bottom values take part in the range.
        For haim = 1 To Nz
            If Otm_max < h(haim) Then Otm_max = h(haim)
            If Otm_min > h(haim) Then Otm_min = h(haim)
        Next haim
        For haim = 1 To Nz
            ' W and B share one function. If Names starts with any other letter, Ots keeps its
            ' previous value, so the 0 it starts with enters the range.
            If Mid(Names, 1, 1) = "W" Then Ots = НизТрубыB(haim)
            If Mid(Names, 1, 1) = "B" Then Ots = НизТрубыB(haim)
            If Mid(Names, 1, 1) = "K" Then Ots = НизТрубыK(haim)
            If Mid(Names, 1, 1) = "G" Then Ots = НизТрубыG(haim)
            If Mid(Names, 1, 1) = "T" Then Ots = НизТрубыT(haim)
            If Otm_max < Ots Then Otm_max = Ots
            If Otm_min > Ots Then Otm_min = Ots
        Next haim
        
        ' Example: values from 101.3 to 104.7 give Otm_min 101 and Otm_max 106, which leaves room
        ' above the highest value.
        Otm_max = Int(Otm_max + 2)
        Otm_min = Int(Otm_min)
        Ramka_H = (Otm_min + dkah) * 10 + 25
        tw1(0) = -10
        ' The two axis lines run from half a metre below Otm_min to half a metre above Otm_max,
        ' but never start below y = 1.
        tw1(1) = (Otm_min + dkah) * 10 - 5
        If tw1(1) < 1 Then tw1(1) = 1
        tw2(0) = tw1(0)
        tw2(1) = (Otm_max + dkah) * 10 + 5
        
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
        lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
        
        tw1(0) = -11.5
        tw2(0) = -11.5
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
        lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
        
        tw1(0) = -10
        tw2(0) = -10
        
        tw1(1) = (Otm_min + dkah) * 10
        tw2(1) = tw1(1)
        tw3(0) = tw1(0) - 5
        tw4(0) = tw1(0) + 5
        tw2(0) = tw1(0) - 15
        tw3(1) = tw1(1)
        tw2(1) = tw1(1)
        tw4(1) = tw1(1)
        ' A whole metre that lies below y = 1 gets no label. Labels sit 15 units left, and Str
        ' adds a leading space.
        For haim = Otm_min To Otm_max
            If tw2(1) >= 1 Then
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt015
            Stroka = Str(haim) & ".00"
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.8)
            End If
            tw1(1) = tw1(1) + 10
            tw3(1) = tw1(1)
            tw2(1) = tw1(1)
            tw4(1) = tw1(1)
        Next haim
        
        tw3(0) = tw1(0) - 1.5
        tw4(0) = tw1(0)
        tw1(1) = (Otm_min + dkah) * 10 - 5
        ' Ticks 1.5 units long are drawn every 0.1 m. With Otm_min 101 and Otm_max 106 the counter
        ' runs from 1005 to 1065, which gives 61 ticks.
        For haim = Otm_min * 10 - 5 To Otm_max * 10 + 5
            tw3(1) = tw1(1)
            tw2(1) = tw1(1)
            tw4(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt015
            tw1(1) = tw1(1) + 1
        Next haim
        ' The second pass draws longer ticks 2.5 units long every half metre over the same span.
        tw3(0) = tw1(0) - 2.5
        tw1(1) = (Otm_min + dkah) * 10 - 5
        For haim = Otm_min * 10 - 5 To Otm_max * 10 + 5 Step 5
            tw3(1) = tw1(1)
            tw2(1) = tw1(1)
            tw4(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt015
            tw1(1) = tw1(1) + 5
        Next haim
M999:
    End Sub
    
    ''' <summary>
    ''' After each No_k call, haim(No_i) is checked for the "Начало от" or "Конец от" marker. A
    ''' block called Otkoc is inserted from point k to the matching point k1. Its x scale equals the
    ''' span (PAB(k1)-PAB(k))*10, and its y is fixed at 130.5-Cm_y.
    ''' </summary>
    Sub РисованиеОткоса()
        Dim k As Integer, k1 As Integer, kn1
        For k = NaCris To Konris - 1
            No_k(No(k))
            If Mid(haim(No_i), 1, 9) = "Начало от" Then
                For k1 = k + 1 To Konris
                    No_k(No(k1))
                    If Mid(haim(No_i), 1, 8) = "Конец от" Then GoTo M101
                Next k1
            End If
            If Mid(haim(No_i), 1, 8) = "Конец от" Then
                ' From an end marker, a block is drawn only if a start marker comes before the
                ' next end marker.
                For k1 = k + 1 To Konris
                    No_k(No(k1))
                    If Mid(haim(No_i), 1, 8) = "Конец от" Then Exit For
                    If Mid(haim(No_i), 1, 9) = "Начало от" Then GoTo M101
                Next k1
            End If
            Continue For
M101:       tw1(0) = PAB(k) * 10
            tw1(1) = 130.5 - Cm_y
            NewMBlock = DirectCast(ThisDrawing.ModelSpace, ZWCAD.IZcadModelSpace).AddMInsertBlock(tw1, "Otkoc", (PAB(k1) - PAB(k)) * 10, 1, 1, 0, 1, 1, 1, 1, System.Reflection.Missing.Value)
        Next k
    End Sub
    
    
    Sub Подпись_трубы(ByVal X_so As Double, ByVal Y_so As Double)
        Dim haim As Integer
        For haim = NaCris To Konris - 1
            ' A segment is labelled only where a new pipe starts. The label is skipped when the
            ' previous segment is at least 0.01 long and has the same Nse. Index haim-1 reaches
            ' NaCris-1.
            If dl(haim - 1) >= 0.01 Then If Nse(haim) = Nse(haim - 1) Then GoTo M20
            tw1(1) = Верх_Табл - Y_so
            tw1(0) = PAB(haim) * 10 + 2
            tw2(0) = tw1(0) - 2
            tw2(1) = tw1(1) + 5
            tw4(0) = tw2(0)
            tw4(1) = tw2(1) - 15
            ' The leader runs from 5 units above the table top to 10 units below it, with three
            ' 2.5-high MText rows from columns 3 to 5 of Pod_pic_tryb.
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw4)
            tw1(1) = Верх_Табл - Y_so + 3
            For jj As Integer = 3 To 5
                ThisDrawing.ModelSpace.AddMText(tw1, 60, Pod_pic_tryb(Nse(haim), jj)).Height = 2.5
                tw1(1) = tw1(1) - 2.5
            Next jj
M20:
        Next haim
    End Sub
    
    Sub Подпись_Футляра(ByVal X_so As Double, ByVal Y_so As Double)
        Dim haim, haim1, haim2
        For haim = NaCris To Konris - 1
            haim2 = 0
            
            If DLOK(Nse(haim), 11) Then
                For haim1 = haim To Konris
                    If DLOK(Nse(haim1), 11) = 0 Then Exit For
                    haim2 = haim2 + dl(haim1)
                Next haim1
            End If
        Next haim
    End Sub
    
    ''' <summary>
    ''' Draws boundaries 10 units high at x = 0, at each change of IDOR and at the last point. Each
    ''' new stretch is labelled, with IDOR = 1 shown as one surface type and any other value as the
    ''' other.
    ''' </summary>
    Sub PoldpicPokrut(ByVal Y_so As Double)
        tw4(0) = 0
        tw3(0) = 0
        tw3(1) = Y_so + 10
        tw4(1) = Y_so
        tw1(0) = 5
        tw1(1) = Y_so + 3
        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
        If IDOR(njc) <> 1 Then Text = ThisDrawing.ModelSpace.AddText("Acфальт", tw1, 2)
        If IDOR(njc) = 1 Then Text = ThisDrawing.ModelSpace.AddText("Грунт", tw1, 2)
        Dim haim
        For haim = NaCris + 1 To (Konris - 1)
            ' A change between points haim and haim+1 is drawn at PAB(haim), and the label is
            ' taken from IDOR(haim+1).
            If IDOR(haim) <> IDOR(haim + 1) Then
                tw4(0) = PAB(haim) * 10
                tw3(0) = PAB(haim) * 10
                tw3(1) = Y_so + 10
                tw4(1) = Y_so
                lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                tw1(0) = PAB(haim) * 10 + 5
                tw1(1) = Y_so + 3
                If IDOR(haim + 1) <> 1 Then Text = ThisDrawing.ModelSpace.AddText("Acфальт", tw1, 2)
                If IDOR(haim + 1) = 1 Then Text = ThisDrawing.ModelSpace.AddText("Грунт", tw1, 2)
            End If
        Next haim
        tw4(0) = PAB(Konris) * 10
        tw3(0) = PAB(Konris) * 10
        tw3(1) = Y_so + 10
        tw4(1) = Y_so
        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
    End Sub
    
End Module
End Namespace
