' Lays out a multi-sheet specification table in the active AutoCAD drawing from a text file of
' six-line records. Polych_SO reads the records from Rez_co.fls in the Nastr.DirR folder and
' writes each field with grafor.symbol at fixed offsets from the current sheet origin Xc, lowering
' the row cursor M as it goes. When M falls below 8, the origin shifts 50 units right to start
' another sheet. After reading, a second pass draws each sheet's frame, grid lines and column
' headings, then zooms to show everything. Positions pass through the shared Massivy.tw1 and tw2
' arrays.
Imports Autodesk.AutoCAD.Interop

Namespace Vyxod
Module CO_A
    ''' <summary>
    ''' Wraps the active document from the .NET DocumentManager as the COM AcadDocument, looked up
    ''' on each access; used here only for the final ZoomAll.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As AcadDocument
        Get
            Return CType(Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument), AcadDocument)
        End Get
    End Property

    ''' <summary>
    ''' The reading pass counts sheets in sh, and the drawing pass rebuilds each sheet's origin as
    ''' -60 + 50*(l-1), matching the +50 shift made on each page break.
    ''' </summary>
    Sub Polych_SO()
        Dim Hb
        Dim sh As Integer
        Dim Xc As Single
        Dim Yc As Single
        Dim nf As Integer
        Dim nomct As Integer
        Dim M As Single
        Dim M1 As Single
        Dim UD As Single
        Dim X As Single
        Dim X1 As Single
        Dim St As String
        Dim Id As Integer
        Dim l As Integer
        Dim m2 As Object
        sh = 1
        ' Any runtime error jumps to label 22 at the end of the loop body, where the EOF test
        ' decides whether reading goes on.
        On Error GoTo 22
        Xc = -60
        Yc = 14
        Massivy.tw1(0) = -60
        Massivy.tw1(1) = 14
        Massivy.tw1(2) = 0.0#
        Massivy.tw3(0) = 0.0#
        Massivy.tw3(1) = 0.0#
        Massivy.tw3(2) = 0.0#
        nf = 2
        nomct = 1
        ' Judging by their x offsets, the record lines land in the position, name, type, unit and
        ' quantity columns drawn later; the sixth line is read but not drawn.
        FileOpen(nf, Nastr.DirR & "Rez_co.fls ", OpenMode.Input)
        M1 = 0
        ' M is the y of the current row; rows start at 24, just under the heading band between the
        ' rules at 24.6 and 23.9.
        M = 24
        UD = 28
        Hb = 2.8
        X = 11
        X1 = 22
        While EOF(nf) = False
            grafor.shag1(X1, M, UD, M1, nomct)
            M = M - 0.8
221:
            Stroka = LineInput(nf)
            Massivy.tw1(1) = M
            Massivy.tw1(0) = Xc + 3.5
            grafor.symbol(Massivy.tw1(0), Massivy.tw1(1), Hb, Stroka, 6, 0.0#)
            Stroka = LineInput(nf)
            ' A trailing # guarantees InStr finds one. For example, "Pump#rated 5 kW#" gives Id=5,
            ' a main row "Pump" and St="rated 5 kW#", while plain "Pump" becomes "Pump#" with an
            ' empty St and no continuation rows.
            If Right(Stroka, 1) <> "#" Then
                Stroka = Stroka & "#"
            End If
            Id = InStr(Stroka, "#")
            St = Mid$(Stroka, Id + 1)
            Massivy.tw1(0) = Xc + 4.8
            ' A line beginning with # (Id=1) leaves the name cell of the main row empty.
            If Id > 1 Then Stroka = Left(Stroka, Id - 1)
            If Id > 1 Then
                grafor.symbol(Massivy.tw1(0), Massivy.tw1(1), Hb, Stroka, 60, 0.0#)
            End If
            Stroka = LineInput(nf)
            Massivy.tw1(0) = Xc + 18.2
            grafor.symbol(Massivy.tw1(0), Massivy.tw1(1), Hb, Stroka, 60, 0.0#)
            Stroka = LineInput(nf)
            Massivy.tw1(0) = Xc + 32.3
            grafor.symbol(Massivy.tw1(0), Massivy.tw1(1), Hb, Stroka, 6, 0.0#)
            Stroka = LineInput(nf)
            Massivy.tw1(0) = Xc + 33.7
            grafor.symbol(Massivy.tw1(0), Massivy.tw1(1), Hb, Stroka, 6, 0.0#)
            ' Consuming the sixth line keeps the next record aligned; Stroka is then reused for
            ' the continuation text.
            Stroka = LineInput(nf)
            Massivy.tw1(0) = Xc + 37
            Stroka = St
            ' Each #-terminated piece of St goes on its own row 0.5 lower in the name column, so
            ' "rated 5 kW#IP54#" adds two rows.
            While InStr(Stroka, "#") <> 0
                Id = InStr(Stroka, "#")
                M = M - 0.5
                Massivy.tw1(1) = M
                Massivy.tw1(0) = Xc + 4.8
                If Id > 1 Then
                    grafor.symbol(Massivy.tw1(0), Massivy.tw1(1), Hb, Left(Stroka, Id - 1), 6, 0.0#)
                End If
                grafor.shag1(X1, M, UD, M1, nomct)
                Stroka = Mid$(Stroka, Id + 1)
            End While
            ' The break is tested only after a whole record, so a record with many continuation
            ' rows can run below 8 before the shift.
            If M < 8 Then
                M = 24
                Xc = Xc + 50
                sh = sh + 1
            End If
22:
        End While
        FileClose(2)
        Xc = -60
        For l = 1 To sh
            Xc = -60 + 50 * (l - 1)
            Massivy.tw2(0) = 40.5
            Massivy.tw2(1) = 2.4
            grafor.symbol(Xc + Massivy.tw2(0), Massivy.tw2(1), Hb, Str(nomct), 6, 0.0#)
            Massivy.tw2(0) = 38.5
            Massivy.tw2(1) = 2.4
            grafor.symbol(Xc + Massivy.tw2(0), Massivy.tw2(1), Hb, "1", 6, 0.0#)
            ' The frame's x offset steps by 500 while Xc steps by 50, so it moves with each sheet
            ' at ten times the table's units.
            grafor.Htamp(-600 + 500 * (l - 1), 0.0#, 420, 297, 0) 'формат
            ' With nomct = 1, column lines run from 28.2 down 21 to 7.2, just under the break
            ' threshold of 8.
            m2 = -25
            If nomct = 1 Then
                m2 = -21
            End If
            ' The bottom rule sits at 28.2+m2, that is 7.2 or 3.2, closing the box formed by the
            ' top rule at 28.2 and the eight vertical dividers below.
            grafor.mova2(Xc + 2.5, 28.2 + m2)
            grafor.linr2(39, 0.0#)
            grafor.mova2(Xc + 2.5, 28.2)
            grafor.linr2(39, 0.0#)
            grafor.mova2(Xc + 2.5, 24.6)
            grafor.linr2(39, 0)
            grafor.mova2(Xc + 2.5, 23.9)
            grafor.linr2(39, 0)
            grafor.mova2(Xc + 4.5, 28.2)
            grafor.linr2(0, m2)
            grafor.mova2(Xc + 17.5, 28.2)
            grafor.linr2(0, m2)
            grafor.mova2(Xc + 23.5, 28.2)
            grafor.linr2(0, m2)
            grafor.mova2(Xc + 27, 28.2)
            grafor.linr2(0, m2)
            grafor.mova2(Xc + 31.5, 28.2)
            grafor.linr2(0, m2)
            grafor.mova2(Xc + 33.5, 28.2)
            grafor.linr2(0, m2)
            grafor.mova2(Xc + 35.5, 28.2)
            grafor.linr2(0, m2)
            grafor.mova2(Xc + 38.5, 28.2)
            grafor.linr2(0, m2)
            grafor.symbol(Xc + 2.75, 27, Hb, "Позиция", 9, 0.0#)
            grafor.symbol(Xc + 5.37, 27, Hb, "Наименование и техническая характеристика", 89, 0.0#)
            grafor.symbol(Xc + 18.2, 27.1, Hb, "Тип, марка, обозначение ", 50, 0.0#)
            grafor.symbol(Xc + 18.5, 26.6, Hb, "документа, опросного  ", 50, 0.0#)
            grafor.symbol(Xc + 19.6, 26.1, Hb, "листа ", 50, 0.0#)
            grafor.symbol(Xc + 24.75, 27.1, Hb, "Код  ", 50, 0.0#)
            grafor.symbol(Xc + 23.65, 26.6, Hb, "оборудования ", 50, 0.0#)
            grafor.symbol(Xc + 24.25, 26.1, Hb, "изделия ", 50, 0.0#)
            grafor.symbol(Xc + 24.06, 25.6, Hb, "материала", 50, 0.0#)
            grafor.symbol(Xc + 28.3, 27.1, Hb, "Завод -  ", 50, 0.0#)
            grafor.symbol(Xc + 27.6, 26.6, Hb, "изготовитель", 50, 0.0#)
            grafor.symbol(Xc + 31.8, 27.1, Hb, "Единица  ", 50, 0.0#)
            grafor.symbol(Xc + 31.5, 26.6, Hb, "измерения", 50, 0.0#)
            grafor.symbol(Xc + 33.6, 27.1, Hb, "Кол-во ", 50, 0.0#)
            grafor.symbol(Xc + 36.4, 27.1, Hb, "Масса  ", 50, 0.0#)
            grafor.symbol(Xc + 35.7, 26.6, Hb, "единицы,кг", 50, 0.0#)
            grafor.symbol(Xc + 38.8, 27.1, Hb, "Примечание", 50, 0.0#)
            ' Column numbers 1 to 9 go in the narrow band between the rules at 24.6 and 23.9.
            grafor.symbol(Xc + 3.3, 24.2, Hb, "1", 1, 0.0#)
            grafor.symbol(Xc + 11.2, 24.2, Hb, "2", 2, 0.0#)
            grafor.symbol(Xc + 20.8, 24.2, Hb, "3", 1, 0.0#)
            grafor.symbol(Xc + 25.2, 24.2, Hb, "4", 1, 0.0#)
            grafor.symbol(Xc + 29.2, 24.2, Hb, "5", 1, 0.0#)
            grafor.symbol(Xc + 32.4, 24.2, Hb, "6", 1, 0.0#)
            grafor.symbol(Xc + 34.3, 24.2, Hb, "7", 1, 0.0#)
            grafor.symbol(Xc + 36.9, 24.2, Hb, "8", 1, 0.0#)
            grafor.symbol(Xc + 39.8, 24.2, Hb, "9", 1, 0.0#)
            Massivy.tw1(0) = Xc + 25
            Massivy.tw1(1) = 5
            Massivy.tw1(0) = Xc + 230
            Massivy.tw1(1) = 5
        Next l
        ' ZoomAll brings every sheet into view, however many were added while reading.
        ThisDrawing.Application.ZoomAll()
    End Sub
End Module
End Namespace
