' Prepares the shared data in Massivy for a calculation, based on the first letter of Nastr.Names.
' CleanFl1 loads per-point normative values for codes 1 to 211 from an XML file, sets hgm and hbm
' for that letter, and zeroes the scalar and per-point arrays. ReadShechBKTG then fills the
' section table DLOK and the label table Pod_pic_tryb by reading a Sech file line by line as plain
' text. CleanFl1_nz zeroes only the per-point entries above Nz, so the first Nz points are kept.
' CleanFl1 also clears DLOK, so calling it first means the empty-table check at the end of
' ReadShechBKTG reflects only the file just read.
Partial Module Common5
    ''' <summary>
    ''' Parses the normative file with System.Xml, then resets state; Xhh, Xb, zagl and haim are
    ''' filled here and are not zeroed by the loops below.
    ''' </summary>
    Public Sub CleanFl1()
        '=============================================================================
        Dim iKod As Object, nn%
        Dim docXml As New System.Xml.XmlDocument
        Dim nodeList As Xml.XmlNodeList
        Dim node As Xml.XmlNode

        ' The path is Nastr.Disk\san\BAS\<Massivy.ru>\NormativXML\OGRAW<letter>.xml, for example
        ' OGRAWB.xml when Names starts with B. Loading happens before On Error Resume Next, so a
        ' missing or malformed file raises an exception out of this method.
        docXml.Load(Nastr.Disk & "\san\BAS\" & Massivy.ru & "\NormativXML\OGRAW" & Mid(Nastr.Names, 1, 1) & ".xml")
        ' Takes the root's child elements whose name matches the file stem, for example OGRAWB;
        ' each one describes a single point code.
        nodeList = docXml.DocumentElement.SelectNodes("OGRAW" & Mid(Nastr.Names, 1, 1))
        ' From here on, a failing statement is skipped and the next one runs, so a node with a
        ' missing child element does not stop the loop.
        On Error Resume Next
        For Each node In nodeList
            ' iKod is reset first so that, if the Код child is missing and the next assignment
            ' fails, iKod stays 0 and the node is rejected by the range test.
            iKod = 0
            iKod = node.CreateNavigator().SelectSingleNode("Код").Value
            ' Only codes 1 to 211 are used, which matches the array range cleared below; other
            ' codes are ignored without any message.
            If iKod < 1 Or iKod > 211 Then
            Else
                ' If one of these children is missing, its assignment fails and is skipped, and
                ' that array entry keeps whatever value it held before.
                Massivy.Xhh(iKod) = node.CreateNavigator().SelectSingleNode("МинОтВерхаДоКомм").Value
                Massivy.Xb(iKod) = node.CreateNavigator().SelectSingleNode("МинОтНизаДоКомм").Value
                Massivy.zagl(iKod) = node.CreateNavigator().SelectSingleNode("НорматЗаглубление").Value
                Massivy.haim(iKod) = node.CreateNavigator().SelectSingleNode("НаимТочки").Value.ToString
                ' Err is cleared per node so an error number from one node is not left set for
                ' later code.
                If Err.Number <> 0 Then Err.Clear()
            End If

        Next
        docXml = Nothing

        ' Only the letters B, K, G and T set hgm and hbm. Any other letter leaves the
        ' previous values in place.
        If Mid(Nastr.Names, 1, 1) = "B" Then
            Massivy.hgm = 1.8
            Massivy.hbm = 2.0
        End If
        If Mid(Nastr.Names, 1, 1) = "K" Then
            Massivy.hgm = 1.8
            Massivy.hbm = 2.0
        End If
        If Mid(Nastr.Names, 1, 1) = "G" Then
            Massivy.hgm = 0.8
            Massivy.hbm = 0.8
        End If
        If Mid(Nastr.Names, 1, 1) = "T" Then
            Massivy.hgm = 0.6
            Massivy.hbm = 1.2
        End If
        ' AX is always set to 0.2, and these counters and sizes are zeroed whatever the letter is.
        Massivy.AX = 0.2
        Massivy.Nz = 0
        Massivy.Kpr = 0
        Massivy.Koltp = 0
        Massivy.A = 0
        Massivy.B_minProf = 0
        Massivy.aa = 0
        Massivy.BB = 0


        ' iKod is reused here as a plain counter. Index 0 of each array is left untouched.
        For iKod = 1 To 211
            Massivy.HHT(iKod) = 0
            Massivy.HAT(iKod) = 0
            Massivy.h(iKod) = 0
            Massivy.OHT(iKod) = 0
            Massivy.dl(iKod) = 0
            Massivy.nt(iKod) = 0
            Massivy.Ykl(iKod) = 0
            Massivy.DLYS(iKod) = 0
            Massivy.Dog(iKod) = 0
            Massivy.DDA(iKod) = 0
            Massivy.ADL(iKod) = 0
            Massivy.PAB(iKod) = 0
            Massivy.Nse(iKod) = 0
            Massivy.Ho(iKod) = 0
            Massivy.No(iKod) = 0
            Massivy.IDOR(iKod) = 0
            Massivy.ICTEC(iKod) = 0
            Massivy.NOMKOL(iKod) = 0
            Massivy.NOMPG(iKod) = 0
            Massivy.G(iKod) = 0
            Massivy.IG(iKod) = 0
            Massivy.IZAK(iKod) = 0
            Massivy.ILOT(iKod) = 0
            Massivy.NOMCB(iKod) = 0
            Massivy.hgmin(iKod) = 0
            Massivy.NCEC(iKod) = 0
            Massivy.OKT(iKod) = 0
            'Хранение координат расположения изломов линии дна
            Massivy.KoordXc(iKod) = 0
            Massivy.KoordYc(iKod) = 0
            Massivy.KoordX(iKod) = 0
            Massivy.KoordY(iKod) = 0
        Next iKod
        '---------------------------------------------------------------------------------
        For iKod = 1 To 10
            ' Clears 10 sections by 16 columns, which covers every DLOK column that ReadShechBKTG
            ' writes (1 to 15).
            For nn = 1 To 16
                Massivy.DLOK(iKod, nn) = 0
            Next nn
        Next iKod

    End Sub
    '########################################################################
    '######################################################################################################################
    Sub ReadShechBKTG()
        ' Each section is a block of up to 25 lines ending in </Sech>. Each tag line yields a
        ' number stored in a fixed DLOK column, or a label stored in Pod_pic_tryb; the layout
        ' depends on whether the letter is T.
        Dim i%, d2$, nachZnach%, kolZnach%
        '#############################################################################################################
        Dim sechs As Integer

        '#############################################################################################################
        Dim Voda_V_Zak As Object

        sechs = 0

        ' Errors in the whole read, such as reading past the end of the file, are suppressed; the
        ' routine carries on with whatever was stored.
        On Error Resume Next

        d2 = Mid(Nastr.Names, 1, 1)

        sechs = 0

        ' The path is DirR joined directly with "Sech", the letter and ".xml", for example
        ' SechT.xml, so DirR must end with a separator. If the file is absent, the routine exits
        ' with DLOK unchanged and shows no message.
        If Dir(Nastr.DirR + "Sech" + d2 + ".xml") = "" Then Exit Sub
        ' File number 3 is fixed; it is closed after the loop.
        FileOpen(3, Nastr.DirR + "Sech" + d2 + ".xml", OpenMode.Input)
        While Not EOF(Massivy.nom)
            Massivy.Stroka = LineInput(3)
            ' A line containing </Proekt> ends reading. Any other line read here is taken as the
            ' start of a section and its content is ignored.
            Select Case InStr(1, Massivy.Stroka, "</Proekt>")
                Case Is <> 0
                    Exit While
            End Select
            ' Each pass of the outer loop reads one section. sechs is its 1-based row in DLOK.
            sechs = sechs + 1

            ' Letter T uses the channel layout; every other letter uses the pipe layout.
            Select Case d2
                Case "T"
                    ' Blank lines are skipped but still use up one of the 25 iterations.
                    For i = 1 To 25
                        Massivy.Stroka = LineInput(3)
                        Select Case Massivy.Stroka
                            Case Is = ""
                                Continue For
                        End Select
                        Select Case InStr(1, Massivy.Stroka, "</Sech>")
                            Case Is <> 0
                                Exit For
                        End Select

                        ' The value lies between the first '>' and the next '</'. For
                        ' "<A>1.5</A>", '>' is at 3, so nachZnach is 4; '</' is at 7, so kolZnach
                        ' is 3 and the value is "1.5". Val reads a dot as the decimal point and
                        ' returns 0 for text that is not a number.
                        nachZnach = InStr(1, Massivy.Stroka, ">") + 1
                        kolZnach = InStr(nachZnach, Massivy.Stroka, "</") - nachZnach
                        ' Select Case True runs the first branch whose tag occurs in the line.
                        Select Case True
                            Case InStr(1, Massivy.Stroka, "<ВысотаКан>") <> 0
                                Massivy.DLOK(sechs, 1) = Val(Mid(Massivy.Stroka, nachZnach, kolZnach))
                            Case InStr(1, Massivy.Stroka, "<ШиринаКан>") <> 0
                                Massivy.DLOK(sechs, 2) = Val(Mid(Massivy.Stroka, nachZnach, kolZnach))
                            Case InStr(1, Massivy.Stroka, "<ТолщПола>") <> 0
                                Massivy.DLOK(sechs, 3) = Val(Mid(Massivy.Stroka, nachZnach, kolZnach))
                            Case InStr(1, Massivy.Stroka, "<ТолщПерекр>") <> 0
                                Massivy.DLOK(sechs, 4) = Val(Mid(Massivy.Stroka, nachZnach, kolZnach))
                            Case InStr(1, Massivy.Stroka, "<ПривязкаПолуканала>") <> 0
                                Massivy.DLOK(sechs, 5) = Val(Mid(Massivy.Stroka, nachZnach, kolZnach))
                            Case InStr(1, Massivy.Stroka, "<ДиамТрубы>") <> 0
                                Massivy.DLOK(sechs, 6) = Val(Mid(Massivy.Stroka, nachZnach, kolZnach))
                            Case InStr(1, Massivy.Stroka, "<ТолщСтенки>") <> 0
                                Massivy.DLOK(sechs, 7) = Val(Mid(Massivy.Stroka, nachZnach, kolZnach))
                            Case InStr(1, Massivy.Stroka, "<ТолщИзоляции>") <> 0
                                Massivy.DLOK(sechs, 8) = Val(Mid(Massivy.Stroka, nachZnach, kolZnach))
                            Case InStr(1, Massivy.Stroka, "<ВысотаСечения>") <> 0
                                Massivy.DLOK(sechs, 9) = Val(Mid(Massivy.Stroka, nachZnach, kolZnach))
                            Case InStr(1, Massivy.Stroka, "<MinГлубинаЗаложения>") <> 0
                                Massivy.DLOK(sechs, 10) = Val(Mid(Massivy.Stroka, nachZnach, kolZnach))
                            Case Else
                                ' Lines that match no numeric tag go here; the sand base tag goes
                                ' to column 11, and the five label tags are stored as text in
                                ' Pod_pic_tryb columns 1 to 5.
                                If InStr(1, Massivy.Stroka, "<ТолщинаПесчаногоОснования>") <> 0 Then
                                    Massivy.DLOK(sechs, 11) = Val(Mid(Massivy.Stroka, nachZnach, kolZnach))
                                End If
                                '******************
                                'В программе не должно быть мусора
                                '******************
                                Select Case True
                                    Case InStr(1, Massivy.Stroka, "<PodpNaPlane1>") <> 0
                                        Massivy.Pod_pic_tryb(sechs, 1) = Mid(Massivy.Stroka, nachZnach, kolZnach)
                                    Case InStr(1, Massivy.Stroka, "<PodpNaPlane2>") <> 0
                                        Massivy.Pod_pic_tryb(sechs, 2) = Mid(Massivy.Stroka, nachZnach, kolZnach)
                                    Case InStr(1, Massivy.Stroka, "<PodpNaProfile1>") <> 0
                                        Massivy.Pod_pic_tryb(sechs, 3) = Mid(Massivy.Stroka, nachZnach, kolZnach)
                                    Case InStr(1, Massivy.Stroka, "<PodpNaProfile2>") <> 0
                                        Massivy.Pod_pic_tryb(sechs, 4) = Mid(Massivy.Stroka, nachZnach, kolZnach)
                                    Case InStr(1, Massivy.Stroka, "<PodpNaProfile3>") <> 0
                                        Massivy.Pod_pic_tryb(sechs, 5) = Mid(Massivy.Stroka, nachZnach, kolZnach)
                                End Select
                        End Select
                    Next
                    ' When the channel height is below 0.001, column 1 falls back to the pipe
                    ' diameter, then to the section height. For example, a missing ВысотаКан with
                    ' ДиамТрубы 0.5 gives DLOK(s,1) = 0.5, so column 1 holds the main size in both
                    ' layouts.
                    If Massivy.DLOK(sechs, 1) < 0.001 Then Massivy.DLOK(sechs, 1) = Massivy.DLOK(sechs, 6)
                    If Massivy.DLOK(sechs, 1) < 0.001 Then Massivy.DLOK(sechs, 1) = Massivy.DLOK(sechs, 9)
                Case Else
                    For i = 1 To 25
                        Massivy.Stroka = LineInput(3)
                        Select Case Massivy.Stroka
                            Case Is = ""
                                Continue For
                        End Select
                        Select Case InStr(1, Massivy.Stroka, "</Sech>")
                            Case Is <> 0
                                Exit For
                        End Select

                        nachZnach = InStr(1, Massivy.Stroka, ">") + 1
                        kolZnach = InStr(nachZnach, Massivy.Stroka, "</") - nachZnach
                        Select Case True
                            ' Pipe layout: column 1 is the diameter, 2 the wall, 3 the base code,
                            ' 9 to 11 the casing values, and 14 and 15 the nominal diameters.
                            Case InStr(1, Massivy.Stroka, "<Диаметр>") <> 0
                                Massivy.DLOK(sechs, 1) = Val(Mid(Massivy.Stroka, nachZnach, kolZnach))
                            Case InStr(1, Massivy.Stroka, "<ТолщСтенки>") <> 0
                                Massivy.DLOK(sechs, 2) = Val(Mid(Massivy.Stroka, nachZnach, kolZnach))
                            Case InStr(1, Massivy.Stroka, "<КодПоБазе>") <> 0
                                Massivy.DLOK(sechs, 3) = Val(Mid(Massivy.Stroka, nachZnach, kolZnach))
                            Case InStr(1, Massivy.Stroka, "<ДиаметрФутляра>") <> 0
                                Massivy.DLOK(sechs, 9) = Val(Mid(Massivy.Stroka, nachZnach, kolZnach))
                            Case InStr(1, Massivy.Stroka, "<ТолщСтенкиФутл>") <> 0
                                Massivy.DLOK(sechs, 10) = Val(Mid(Massivy.Stroka, nachZnach, kolZnach))
                            Case InStr(1, Massivy.Stroka, "<КoдПоБазеФутл>") <> 0
                                Massivy.DLOK(sechs, 11) = Val(Mid(Massivy.Stroka, nachZnach, kolZnach))
                            Case InStr(1, Massivy.Stroka, "<ДиаметрУсл>") <> 0
                                Massivy.DLOK(sechs, 14) = Val(Mid(Massivy.Stroka, nachZnach, kolZnach))
                            Case Else
                                If InStr(1, Massivy.Stroka, "<ДиаметрУслФутляра>") <> 0 Then
                                    Massivy.DLOK(sechs, 15) = Val(Mid(Massivy.Stroka, nachZnach, kolZnach))
                                End If
                                '******************
                                'В программе не должно быть мусора
                                '******************
                                Select Case True
                                    Case InStr(1, Massivy.Stroka, "<PodpNaPlane1>") <> 0
                                        Massivy.Pod_pic_tryb(sechs, 1) = Mid(Massivy.Stroka, nachZnach, kolZnach)
                                    Case InStr(1, Massivy.Stroka, "<PodpNaPlane2>") <> 0
                                        Massivy.Pod_pic_tryb(sechs, 2) = Mid(Massivy.Stroka, nachZnach, kolZnach)
                                    Case InStr(1, Massivy.Stroka, "<PodpNaProfile1>") <> 0
                                        Massivy.Pod_pic_tryb(sechs, 3) = Mid(Massivy.Stroka, nachZnach, kolZnach)
                                    Case InStr(1, Massivy.Stroka, "<PodpNaProfile2>") <> 0
                                        Massivy.Pod_pic_tryb(sechs, 4) = Mid(Massivy.Stroka, nachZnach, kolZnach)
                                    Case InStr(1, Massivy.Stroka, "<PodpNaProfile3>") <> 0
                                        Massivy.Pod_pic_tryb(sechs, 5) = Mid(Massivy.Stroka, nachZnach, kolZnach)
                                End Select
                        End Select
                    Next
            End Select
        End While
        ' Closes file number 3 opened above.
        FileClose(3)

        ' Resets any suppressed error so the caller does not see it.
        Err.Number = 0
        ' If the first section has no main size (channel height or diameter), the user is told to
        ' run the section setup menu item. This check is only reached when the Sech file exists.
        If Massivy.DLOK(1, 1) = 0 Then
            Voda_V_Zak = MsgBox("Выполните пункт меню Задание сечений", vbCritical, "Инжкад")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Zeroes the same per-point arrays as CleanFl1, but only from Nz+1 to 211. With Nz = 0 it
    ''' clears 1 to 211; with Nz of 211 or more the loop does not run.
    ''' </summary>
    Public Sub CleanFl1_nz()
        For iKod As Integer = Massivy.Nz + 1 To 211
            Massivy.HHT(iKod) = 0
            Massivy.HAT(iKod) = 0
            Massivy.h(iKod) = 0
            Massivy.OHT(iKod) = 0
            Massivy.dl(iKod) = 0
            Massivy.nt(iKod) = 0
            Massivy.Ykl(iKod) = 0
            Massivy.DLYS(iKod) = 0
            Massivy.Dog(iKod) = 0
            Massivy.DDA(iKod) = 0
            Massivy.ADL(iKod) = 0
            Massivy.PAB(iKod) = 0
            Massivy.Nse(iKod) = 0
            Massivy.Ho(iKod) = 0
            Massivy.No(iKod) = 0
            Massivy.IDOR(iKod) = 0
            Massivy.ICTEC(iKod) = 0
            Massivy.NOMKOL(iKod) = 0
            Massivy.NOMPG(iKod) = 0
            Massivy.G(iKod) = 0
            Massivy.IG(iKod) = 0
            Massivy.IZAK(iKod) = 0
            Massivy.ILOT(iKod) = 0
            Massivy.NOMCB(iKod) = 0
            Massivy.hgmin(iKod) = 0
            Massivy.NCEC(iKod) = 0
            Massivy.OKT(iKod) = 0
        Next iKod
    End Sub

End Module
