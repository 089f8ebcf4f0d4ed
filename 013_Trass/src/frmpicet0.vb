''' <summary>
''' Writes a stationing file for a traced line when the button is clicked. Segment lengths dl,
''' scaled by AX, are first summed into cumulative distances PAB. If CheckBox1 on frmPicet is
''' ticked, the handler writes triples of X, Y and label to DirR &amp; Names &amp; ".pik". CheckBox2
''' picks forward or reverse counting from the station number in TextBox1 and the offset in
''' TextBox2. Each point gets a "+offset" label, then whole 100-unit stations are placed by linear
''' interpolation along PAB.
''' </summary>
Public Class frmpicet0
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim i, dobax As Object
        PAB(1) = 0
        For i = 2 To Nz
            dobax = 0
            ' Adds 5 to a near-zero segment so consecutive PAB values differ, which keeps the
            ' interpolation denominators below from being zero for that segment.
            If dl(i - 1) < 0.01 Then dobax = 5
            PAB(i) = PAB(i - 1) + dl(i - 1) * AX + dobax ' Действительная ПК точки
        Next
        Dim XX As Object = -1.5
        Dim NP As Object = 0
        Dim PPx As Object = 0
        Dim PPy As Object = 0
        Dim PP1 As Object = 0
        Dim kol As Object = 4
        Dim fname As Object = "Пикетирование"
        Dim mx As Object = 1000
        Dim PP2 As Object
        Dim sss As Object
        Dim XX1 As Object
        Dim niz As Object
        Dim ii As Object
        sss = frmPicet.CheckBox1.Checked
        Try
        If sss <> False Then
            sss = frmPicet.CheckBox2.Checked
            nom = FreeFile()
            FileOpen(nom, DirR & Names & ".pik", OpenMode.Output)
            If sss = False Then ' ОБРАТНОЕ пикетирование
                NP = Int(frmPicet.TextBox1.Text)
                PP1 = -Val(frmPicet.TextBox2.Text)
                ' PP1 holds the negated offset, so PP2 = station*100 + offset; station 5 with
                ' offset 30 gives 530.
                PP2 = NP * 100 - PP1
                For i = 1 To Nz
                    PPx = KoordX(i) : PPy = KoordY(i)
                    ' With PP2 = 530, NP = 4 and sss = 130, so the label is +30.00; the extra -1
                    ' keeps sss from 100 up to 200 for positive PP2.
                    NP = Int(PP2 / 100) - 1
                    sss = PP2 - NP * 100
                    Stroka = "+" & String.Format("{0:n2}", Math.Abs(100 - sss))
                    If Stroka = "+0.00" Then Stroka = " "
                    ' Counting runs backwards, so each segment length is subtracted; the final
                    ' value, saved in XX1, is where whole stations stop.
                    PP2 = PP2 - dl(i)
                    Pik_et(i) = Stroka
                    ' Every point gets its label in Pik_et, but only points whose No is below 20
                    ' are written to the file.
                    If No(i) < 20 Then
                        nac1 = i - 1
                        Write(nom, String.Format("{0:n2}", PPx))
                        Write(nom, String.Format("{0:n2}", PPy))
                        Write(nom, Stroka)
                    End If
                Next
                XX1 = PP2
                NP = Int(frmPicet.TextBox1.Text)
                PP1 = Val(frmPicet.TextBox2.Text)
                PP2 = NP * 100 + PP1
                niz = NP
                njc = 0
                Pik_et_Nom(0) = "ПK" & NP
                ' Pik_et_Priv holds station distances times 10 in the AX scale of PAB, and they
                ' are divided by 10 again before comparing with PAB.
                Pik_et_Priv(0) = (PP1 * AX * 10)
                PP2 = Pik_et_Priv(1)
                ' Places up to 100 whole stations, each 100 units further back; once the station
                ' value drops below XX1 the loop exits, leaving that entry's name blank.
                For i = 1 To 100
                    Pik_et_Nom(i) = " "
                    niz = niz - 1
                    PP2 = NP * 100 + PP1 - 100 * i
                    Pik_et_Priv(i) = (Pik_et_Priv(0) + 100 * i * AX * 10)
                    If PP2 < XX1 Then Exit For
                    Pik_et_Nom(i) = "ПK" & niz
                    PPx = 0 : PPy = 0
                    ' Finds the first point whose cumulative distance reaches the station and
                    ' interpolates X and Y between it and the previous point; if none does, the
                    ' zeros set above are written.
                    For ii = 1 To Nz
                        If PAB(ii) < Pik_et_Priv(i) / 10 Then Continue For
                        PPx = KoordX(ii - 1) + (KoordX(ii) - KoordX(ii - 1)) / (PAB(ii) - PAB(ii - 1)) * (Pik_et_Priv(i) / 10 - PAB(ii - 1))
                        PPy = KoordY(ii - 1) + (KoordY(ii) - KoordY(ii - 1)) / (PAB(ii) - PAB(ii - 1)) * (Pik_et_Priv(i) / 10 - PAB(ii - 1))
                        Exit For
                    Next
                    nac1 = ii - 1
                    Write(nom, String.Format("{0:n2}", PPx))
                    Write(nom, String.Format("{0:n2}", PPy))
                    Write(nom, Pik_et_Nom(i))
                Next
            Else
                PPx = 0 : PPy = 0
                NP = Int(frmPicet.TextBox1.Text)
                PP1 = Val(frmPicet.TextBox2.Text)
                PP2 = NP * 100 + PP1
                XX1 = PP2
                For i = 1 To Nz
                    PPx = KoordX(i) : PPy = KoordY(i)
                    ' PP2 = 530 gives NP = 5 and sss = 30, so the label is " +30.00"; an exact
                    ' station gets a blank label.
                    NP = Int(PP2 / 100)
                    sss = PP2 - NP * 100
                    Stroka = " +" & String.Format("{0:n2}", sss)
                    PP2 = PP2 + dl(i)
                    XX1 = PP2
                    If Stroka = " +0.00" Then Stroka = " "
                    Pik_et(i) = Stroka
                    If No(i) < 20 Then
                        Write(nom, String.Format("{0:n2}", PPx))
                        Write(nom, String.Format("{0:n2}", PPy))
                        Write(nom, Stroka)
                    End If
                Next
                'По оси
                NP = Int(frmPicet.TextBox1.Text)
                PP1 = Val(frmPicet.TextBox2.Text)
                PP2 = NP * 100 + PP1
                niz = NP
                njc = 0
                Pik_et_Nom(0) = "ПK" & NP
                Pik_et_Priv(0) = (-PP1 * AX * 10)
                For i = 1 To 100
                    Pik_et_Nom(i) = " "
                    PP2 = NP * 100 + PP1 + 100 * i
                    ' With offset 30 the first station, ПK6, lies 70 units on, stored as 70*AX*10.
                    Pik_et_Priv(i) = (100 * i - PP1) * AX * 10
                    If PP2 > XX1 Then Exit For
                    niz = niz + 1
                    Pik_et_Nom(i) = "ПK" & niz
                    ' Same interpolation as the reverse branch; if no point reaches the distance,
                    ' the previous station's X and Y are written again.
                    For k As Integer = 1 To Nz
                        If PAB(k) < Pik_et_Priv(i) / 10 Then Continue For
                        PPx = KoordX(k - 1) + (KoordX(k) - KoordX(k - 1)) / (PAB(k) - PAB(k - 1)) * (Pik_et_Priv(i) / 10 - PAB(k - 1))
                        PPy = KoordY(k - 1) + (KoordY(k) - KoordY(k - 1)) / (PAB(k) - PAB(k - 1)) * (Pik_et_Priv(i) / 10 - PAB(k - 1))
                        Exit For
                    Next
                    Write(nom, String.Format("{0:n2}", PPx))
                    Write(nom, String.Format("{0:n2}", PPy))
                    Write(nom, Pik_et_Nom(i))
                Next
            End If
        End If
        Finally
        ' Runs even when a conversion or write throws, so the output file is closed before the
        ' form is.
        FileClose(nom)                          'закрытие файла
        End Try
        Me.Close()
    End Sub

    Private Sub frmpicet0_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

End Class
