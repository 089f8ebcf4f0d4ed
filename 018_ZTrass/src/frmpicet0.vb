' Writes a stationing file for a polyline held in shared arrays. Cumulative lengths PAB are built
' first, then the frmPicet check boxes decide whether a file is written and whether stations
' ascend or descend. Each point gets a plus-offset label in Pik_et, and points with No below 20
' are written as X, Y and label. Whole stations are then placed by interpolating coordinates along
' PAB and written the same way, filling Pik_et_Nom and Pik_et_Priv.
Option Compare Text
Public Class frmpicet0
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

        Dim ii As Object
        Dim dobax, d5, nn, nn3, nn4, nn5, nn6, ns, ns9, ns10, ca, Naprav, hyp01, hyp1, hyp2, hyp3, hyp4, vNach, i
        ' PAB accumulates dl scaled by Ax, and a segment shorter than 0.01 adds an extra 5 to the
        ' running total.
        PAB(1) = 0.0#
        For ii = 2 To Nz
            dobax = 0
            If dl(ii - 1) < 0.01 Then dobax = 5
            PAB(ii) = PAB(ii - 1) + dl(ii - 1) * Ax + dobax
        Next ii

        d5 = -1.5
        nn3 = 0 : ns9 = 0
        hyp2 = 0 : ns10 = 0
        nn = 4 : ca = "Пикетирование" : Naprav = 1000

        ns = frmPicet.CheckBox1.Checked
        ' With CheckBox1 clear, nothing is written and the form just closes. CheckBox2 checked
        ' gives ascending stationing, and clear gives descending.
        If ns = False Then GoTo 103
        ns = frmPicet.CheckBox2.Checked
        nom = FreeFile()
        FileOpen(nom, Nastr.DirR & Nastr.Names & ".pik", OpenMode.Output)
        Try
        If ns = False Then GoTo 102

        nn5 = 0 : nn6 = 0
        hyp01 = Int(frmPicet.TextBox1.Text)
        vNach = Val(frmPicet.TextBox2.Text)
        ' The start chainage is the whole stations from TextBox1 times 100 plus the offset in
        ' TextBox2, so 12 and 35 give 1235.
        hyp3 = hyp01 * 100 + vNach
        hyp4 = hyp3

        For ii = 1 To Nz
            nn5 = KoordX(ii) : nn6 = KoordY(ii)
            hyp01 = Int(hyp3 / 100)
            ' nn4 is the offset past the last whole station. 1235 gives offset 35 and label "
            ' +35.00", and after dl 80 the chainage 1315 gives offset 15. A zero offset gets a
            ' blank label.
            nn4 = hyp3 - hyp01 * 100

            Stroka = " +" & String.Format("{0:n2}", nn4)
            hyp3 = hyp3 + dl(ii)
            hyp4 = hyp3
            If Stroka = " +0.00" Then Stroka = " "
            Pik_et(ii) = Stroka

            ' Every point gets a Pik_et label, but only points with No below 20 go to the file.
            If No(ii) < 20 Then Write(nom, String.Format("{0:n2}", nn5))
            If No(ii) < 20 Then Write(nom, String.Format("{0:n2}", nn6))
            If No(ii) < 20 Then Write(nom, Stroka)
        Next ii

        hyp01 = Int(frmPicet.TextBox1.Text)
        vNach = Val(frmPicet.TextBox2.Text)
        hyp3 = hyp01 * 100 + vNach
        hyp1 = hyp01
        njc = 0 : Pik_et_Nom(0) = "ПK" & hyp01
        ' Station positions are kept in PAB units times 10. With a start offset of 35, the first
        ' whole station lies 65 ahead, scaled by Ax.
        Pik_et_Priv(0) = -vNach * Ax * 10
        For ii = 1 To 100
            Pik_et_Nom(ii) = " "
            hyp3 = hyp01 * 100 + vNach + 100 * ii
            Pik_et_Priv(ii) = (100 * ii - vNach) * Ax * 10
            ' Stop once the station chainage passes hyp4, the chainage after the last point.
            If hyp3 > hyp4 Then GoTo 103
            hyp1 = hyp1 + 1
            Pik_et_Nom(ii) = "ПK" & hyp1
            For jj As Integer = 1 To Nz
                ' The first vertex whose PAB reaches the station is found, and X and Y are
                ' interpolated linearly from the previous vertex. If no vertex qualifies, nn5 and
                ' nn6 keep their earlier values.
                If PAB(jj) < Pik_et_Priv(ii) / 10.0 Then GoTo 104
                nn5 = KoordX(jj - 1) + (KoordX(jj) - KoordX(jj - 1)) / (PAB(jj) - PAB(jj - 1)) * (Pik_et_Priv(ii) / 10.0 - PAB(jj - 1))
                nn6 = KoordY(jj - 1) + (KoordY(jj) - KoordY(jj - 1)) / (PAB(jj) - PAB(jj - 1)) * (Pik_et_Priv(ii) / 10.0 - PAB(jj - 1))
                GoTo 105
104:        Next jj
105:        Write(nom, String.Format("{0:n2}", nn5)) ' Отладка
            Write(nom, String.Format("{0:n2}", nn6))
            Write(nom, Pik_et_Nom(ii))
        Next ii
        GoTo 103
102:

        hyp01 = Int(frmPicet.TextBox1.Text)
        vNach = -Val(frmPicet.TextBox2.Text)
        hyp3 = hyp01 * 100 - vNach
        For ii = 1 To Nz
            nn5 = KoordX(ii) : nn6 = KoordY(ii)
            ' With start 1235, hyp01 is 11 and nn4 is 135, giving label +35.00. After dl 50, the
            ' chainage 1185 gives +85.00.
            hyp01 = Int(hyp3 / 100) - 1
            nn4 = hyp3 - hyp01 * 100
            Stroka = "+" & String.Format("{0:n2}", Math.Abs(100 - nn4))
            If Stroka = "+0.00" Then Stroka = " "
            hyp3 = hyp3 - dl(ii)
            Pik_et(ii) = Stroka
            If No(ii) < 20 Then
                nac1 = ii - 1
                Write(nom, String.Format("{0:n2}", nn5))
                Write(nom, String.Format("{0:n2}", nn6))
                Write(nom, Stroka)
            End If
        Next ii

        ' hyp4 keeps the chainage after the last point, which is the lower bound for descending
        ' stations.
        hyp4 = hyp3
        hyp01 = Int(frmPicet.TextBox1.Text)
        vNach = Val(frmPicet.TextBox2.Text)
        hyp3 = hyp01 * 100 + vNach
        hyp1 = hyp01
        njc = 0 : Pik_et_Nom(0) = "ПK" & hyp01
        Pik_et_Priv(0) = vNach * Ax * 10
        hyp3 = Pik_et_Priv(1)
        For ii = 1 To 100
            Pik_et_Nom(ii) = " "
            hyp1 = hyp1 - 1
            hyp3 = hyp01 * 100 + vNach - 100 * ii
            ' Although the station numbers descend, positions along PAB still grow by 100 scaled
            ' units per station.
            Pik_et_Priv(ii) = Pik_et_Priv(0) + (100 * ii * Ax) * 10
            If hyp3 < hyp4 Then Exit For
            Pik_et_Nom(ii) = "ПK" & hyp1
            nn5 = 0 : nn6 = 0
            For i = 1 To Nz
                If PAB(i) < Pik_et_Priv(ii) / 10.0 Then GoTo 101
                nn5 = KoordX(i - 1) + (KoordX(i) - KoordX(i - 1)) / (PAB(i) - PAB(i - 1)) * (Pik_et_Priv(ii) / 10.0 - PAB(i - 1))
                nn6 = KoordY(i - 1) + (KoordY(i) - KoordY(i - 1)) / (PAB(i) - PAB(i - 1)) * (Pik_et_Priv(ii) / 10.0 - PAB(i - 1))
                GoTo 100
101:        Next i
100:        nac1 = i - 1
            Write(nom, String.Format("{0:n2}", nn5)) ' Отладка
            Write(nom, String.Format("{0:n2}", nn6))
            Write(nom, Pik_et_Nom(ii))
        Next ii
        Finally
        ' The file is closed even when a jump to 103 or an exception leaves the Try early.
        FileClose(nom)
        End Try

103:
        ' Closes the file number again through the array overload, then closes the form.
        Dim ggi(0) As Integer
        ggi(0) = nom
        FileClose(ggi)
        Me.Close()
    End Sub

    Private Sub frmpicet0_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
