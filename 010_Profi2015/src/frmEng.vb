' Collects points from the active drawing into grids and writes them to text files. On load,
' registry values give the working folders, and a layers file restores the layer table, eight text
' boxes and a second layer list. Button1 gathers text objects on layers marked "Черная" whose
' value and insertion point pass the bounds in the text boxes, and Button6 writes those points to
' Final.node and Black.pnt. Button4 walks polyline segments on the listed layers, queries
' Klient_Land_Serv at each end and records segments that pass the same bounds. The picking helpers
' hide the form while the user works in the drawing and show it again afterwards.
Partial Public Class frmEng
    Inherits System.Windows.Forms.Form

    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridView4 As System.Windows.Forms.DataGridView
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' TextBox2 to TextBox5 hold the design zone's rectangle: 2 and 3 are the lower-left x and y, 4
    ''' and 5 the upper-right x and y. Button1 and Button4 keep only points inside it, bounds
    ''' included.
    ''' </summary>
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' TextBox11 is the lower and TextBox10 the upper bound of the accepted value range in Button1
    ''' and Button4.
    ''' </summary>
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' Converts the document active at each call to its COM form, so every use follows whichever
    ''' drawing is active then, not the one open when the form loaded.
    ''' </summary>
    ReadOnly Property ThisDrawing() As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            Return Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument)
        End Get
    End Property

    ''' <summary>
    ''' Loads registry values into shared variables that later handlers use for paths. If Слои.txt
    ''' exists in DirR, it then reads the file's line layout: a count, three headers for
    ''' DataGridView4, a separator, rows of three cells each followed by a separator, eight text box
    ''' values, and the same kind of block with two columns for DataGridView8.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
Dim n As Integer
Dim dfg As Object
Dim i As Integer
Dim j As Integer
                FolderWork = GetSetting("ZaldaTra", "Startup", "FolderWork")
                DirR = GetSetting("ZaldaTra", "Startup", "DirR")
                Disk = GetSetting("ZaldaTra", "Startup", "Disk")
                VidAcad = GetSetting("ZaldaTra", "Startup", "VidAcad")
                Names = GetSetting("ZaldaTra", "Startup", "Names")
                ru = GetSetting("ZaldaTra", "Startup", "Rus")
                ' Dir returns an empty string when the file is absent, so the empty Then branch
                ' leaves the grids and boxes as designed.
                If Dir(DirR + "Слои.txt") = "" Then
            Else
                FileOpen(1, DirR + "Слои.txt", OpenMode.Input)
                ' The first line is the last row index, not the row count: For i = 0 To dfg reads
                ' dfg + 1 rows, so a file starting with 2 fills three rows.
                dfg = LineInput(1)
                For n = 0 To 2
                    stroka = LineInput(1)
                    DataGridView4.Columns(n).HeaderText = stroka
                Next n
                ' Skips the separator line below the headers.
                LineInput(1)
                For i = 0 To dfg
                    j = DataGridView4.Rows.Add
                    For n = 0 To 2
                        DataGridView4.Rows(j).Cells(n).Value = LineInput(1)
                    Next n
                    ' Reads and discards the separator after each row.
                    stroka = LineInput(1)
                Next i
                ' Lines map in order to TextBox2 through TextBox9, so the zone corners used by the
                ' scans come first.
                TextBox2.Text = LineInput(1)
                TextBox3.Text = LineInput(1)
                TextBox4.Text = LineInput(1)
                TextBox5.Text = LineInput(1)
                TextBox6.Text = LineInput(1)
                TextBox7.Text = LineInput(1)
                TextBox8.Text = LineInput(1)
                TextBox9.Text = LineInput(1)

                dfg = LineInput(1)
                For n = 0 To 1
                    stroka = LineInput(1)
                    DataGridView8.Columns(n).HeaderText = stroka
                Next n
                LineInput(1)
                For i = 0 To dfg
                    j = DataGridView8.Rows.Add
                    For n = 0 To 1
                        DataGridView8.Rows(j).Cells(n).Value = LineInput(1)
                    Next n
                    stroka = LineInput(1)
                Next i
            End If
            FileClose(1)
    End Sub

    ''' <summary>
    ''' Scans model space for text objects on layers whose DataGridView8 row is marked "Черная".
    ''' Each one inside the zone and value range is appended to DataGridView1 as index, x, y and
    ''' value.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
Dim i As Long
Dim pk As Object
Dim acadModelSpace As Autodesk.AutoCAD.Interop.Common.AcadModelSpace
Dim startPoint(2) As Double
Dim Point As Double
                    Me.Hide()
        acadModelSpace = ThisDrawing.ModelSpace
        For Each pk In acadModelSpace
            ' Count - 2 stops before the grid's empty new-row line. An object matching several
            ' rows is added once per matching row.
            For i = 0 To DataGridView8.Rows.Count - 2
                If DataGridView8.Rows(i).Cells(0).Value <> "Черная" Then Continue For
                If DataGridView8.Rows(i).Cells(1).Value <> pk.Layer Then Continue For
                stroka = pk.ObjectName
                ' ObjectName must contain "Text" in any letter case, so AcDbText and AcDbMText
                ' both pass. The inner check repeats the same test because CompareMethod.Text
                ' already ignores case.
                If InStrRev(stroka, "Text", , CompareMethod.Text) = 0 Then
                    If InStrRev(stroka, "text", , CompareMethod.Text) = 0 Then Continue For
                End If
100:            On Error Resume Next
                ' From here on, an error in a statement passes control to the next statement
                ' instead of ending the handler, so one bad object does not stop the scan.
                pk.Update()
                stroka = pk.TextString
                ' The text string is converted to a Double, so a label "152" becomes the value 152
                ' that is tested against TextBox11 and TextBox10.
                Point = stroka
                startPoint = pk.insertionPoint

                ' Each box's string is converted to a Double for the comparison. With TextBox2 =
                ' 100 and TextBox4 = 200, an x of 250 is skipped and an x of exactly 200 is kept.
                If startPoint(0) < TextBox2.Text Then Continue For
                If startPoint(0) > TextBox4.Text Then Continue For

                If startPoint(1) < TextBox3.Text Then Continue For
                If startPoint(1) > TextBox5.Text Then Continue For

                If Point < TextBox11.Text Then Continue For
                If Point > TextBox10.Text Then Continue For

                n_Str = DataGridView1.Rows.Add
                ' Column 0 holds the row's own index, which Button6 writes as the point number.
                DataGridView1.Rows(n_Str).Cells(0).Value = n_Str
                DataGridView1.Rows(n_Str).Cells(1).Value = startPoint(0)
                DataGridView1.Rows(n_Str).Cells(2).Value = startPoint(1)
                DataGridView1.Rows(n_Str).Cells(3).Value = Point
            Next i
999:
        Next pk
        Me.Show()

    End Sub


    ''' <summary>
    ''' Writes DataGridView1 twice. Final.node in FolderWork holds a header of count, 2, 0, 0 and
    ''' one index, x, y line per point. Black.pnt in DirR holds the count and one index, x, y, value
    ''' line per point.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
Dim i As Object
        ' The point count is the grid's rows less its new-row line.
        n_Str = DataGridView1.Rows.Count - 1
FileOpen(5, FolderWork & "\Final.node", OpenMode.Output)
        Print(5, n_Str, 2, 0, 0, vbCrLf)
        ' With three points the grid has four rows, n_Str is 3, and rows 0 to 2 are written.
        For i = 0 To n_Str - 1
            Print(5, i, DataGridView1.Rows(i).Cells(1).Value, DataGridView1.Rows(i).Cells(2).Value, vbCrLf)
        Next i
        FileClose(5)
        FileOpen(5, DirR & "Black.pnt", OpenMode.Output)
        Print(5, n_Str, vbCrLf)
        For i = 0 To n_Str - 1
            Print(5, i, DataGridView1.Rows(i).Cells(1).Value, DataGridView1.Rows(i).Cells(2).Value, DataGridView1.Rows(i).Cells(3).Value, vbCrLf)
        Next i
        FileClose(5)
    End Sub

    Private Sub Button12_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        ' A cancelled pick returns Nothing and leaves both boxes unchanged; otherwise p(0) and
        ' p(1) are the picked x and y.
        Dim p As Object = УказатьТочку("Левый нижний угол зоны проектирования: ")
        If p Is Nothing Then Exit Sub
        TextBox2.Text = p(0)
        TextBox3.Text = p(1)
    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        Dim p As Object = УказатьТочку("Правый верхний угол зоны проектирования: ")
        If p Is Nothing Then Exit Sub
        ' The upper-right corner goes into TextBox4 and TextBox5, pairing with the lower-left
        ' corner set by Button12.
        TextBox4.Text = p(0)
        TextBox5.Text = p(1)
    End Sub

    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click
        ' Passing the current text means a cancelled pick leaves the box as it was.
        TextBox12.Text = СлойОбъекта(TextBox12.Text)
    End Sub

    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        TextBox13.Text = СлойОбъекта(TextBox13.Text)
    End Sub

    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        TextBox1.Text = СлойОбъекта(TextBox1.Text)
    End Sub

    ''' <summary>A point the user picks in the drawing, or Nothing when the pick is cancelled.</summary>
    Private Function УказатьТочку(ByVal prompt As String) As Object
        ' The form is hidden so the drawing can take the pick. Finally shows it again whether the
        ' pick succeeds or fails.
        Me.Hide()
        Try
            ' GetPoint raises an error when the user cancels, and the Catch turns that into
            ' Nothing.
            Return ThisDrawing.Utility.GetPoint(, prompt)
        Catch ex As Exception
            Return Nothing
        Finally
            Me.Show()
        End Try
    End Function

    ''' <summary>The layer of the object the user picks in the drawing; a cancelled pick keeps the old name.</summary>
    Private Function СлойОбъекта(ByVal old As String) As String
        Dim obj As Object = Nothing, pt As Object = Nothing
        Me.Hide()
        Try
            ThisDrawing.Utility.GetEntity(obj, pt, "Укажите объект на слое: ")
            ' When nothing is picked, GetEntity raises an error, so the Catch returns the old
            ' name.
            Return obj.Layer
        Catch ex As Exception
            Return old
        Finally
            Me.Show()
        End Try
    End Function

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' N_Слои keeps the newest row's index, and Button3 uses it as the last row to save.
        N_Слои = DataGridView4.Rows.Add
        DataGridView4.Rows(N_Слои).Cells(0).Value = N_Слои
        DataGridView4.Rows(N_Слои).Cells(1).Value = ComboBox1.Text
        DataGridView4.Rows(N_Слои).Cells(2).Value = TextBox1.Text
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
Dim n As Integer
Dim i As Integer
' Writes Слои.txt in the line layout Form1_Load reads for DataGridView4: the N_G_Слои value,
' headers 0 to N_G_Слои, a separator, then rows 0 to N_Слои, each followed by a separator.
FileOpen(1, DirR + "Слои.txt", OpenMode.Output)
        PrintLine(1, N_G_Слои)
        For n = 0 To N_G_Слои
            PrintLine(1, DataGridView4.Columns(n).HeaderText)
        Next n
        PrintLine(1, "_____________________")
        For i = 0 To N_Слои
            For n = 0 To N_G_Слои
                PrintLine(1, DataGridView4.Rows(i).Cells(n).Value)
            Next n
            PrintLine(1, "_____________________")
        Next i
        FileClose(1)
    End Sub


    ''' <summary>
    ''' Calls Load_Surface, then scans model space for polylines on layers listed in column 2 of
    ''' DataGridView4. Each segment whose two ends both pass the value range and lie inside the zone
    ''' goes into DataGridView2, along with column 1 of the matching row.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
Dim k As Object
Dim pk As Object
Dim acadModelSpace As Autodesk.AutoCAD.Interop.Common.AcadModelSpace
Dim startPoint(2) As Double
Dim x0 As Object
Dim y0 As Object
Dim x1 As Object
Dim y1 As Object
Dim X As Double
Dim Y As Double
Dim I As Object
Dim N1Str As Long
        Load_Surface()
        X = 0
        Y = 0
        N_Слои = DataGridView4.Rows.Count
        Me.Hide()
        acadModelSpace = ThisDrawing.ModelSpace
        For Each pk In acadModelSpace
            For I = 0 To DataGridView4.RowCount - 2
                If DataGridView4.Rows(I).Cells(2).Value <> pk.Layer Then Continue For
                stroka = pk.ObjectName
                If InStrRev(stroka, "Polyline", , CompareMethod.Text) = 0 Then
                    If InStrRev(stroka, "Polyline", , CompareMethod.Text) = 0 Then Continue For
                End If
100:            On Error Resume Next
                ' As in Button1, errors from here on resume at the next statement, so an object
                ' without Coordinates does not end the scan.
                pk.Update()
                ' Coordinates is a flat array x0, y0, x1, y1 and so on, so its UBound is one less
                ' than twice the vertex count.
                startPoint = pk.Coordinates
                N1Str = UBound(startPoint, 1)
                ' k steps over each vertex's x index up to the second-to-last vertex, and each
                ' pass covers the segment to the next vertex. A polyline with three vertices has
                ' UBound 5 and runs k = 0 and 2, giving two segments.
                For k = 0 To N1Str - 2 Step 2
                    x0 = startPoint(k)
                    y0 = startPoint(k + 1)
                    ' Klient_Land_Serv takes the code 5558 and a point and fills X and Y. X must
                    ' fall between TextBox11 and TextBox10, or the segment is skipped.
                    Klient_Land_Serv(5558, x0, y0, X, Y)
                    If X < TextBox11.Text Then Continue For
                    If X > TextBox10.Text Then Continue For
                    ' The start's heights are kept before the end's call overwrites X and Y.
                    Dim Zb0 As Double = X, Zr0 As Double = Y
                    x1 = startPoint(k + 2)
                    y1 = startPoint(k + 3)
                    Klient_Land_Serv(5558, x1, y1, X, Y)
                    If X < TextBox11.Text Then Continue For
                    If X > TextBox10.Text Then Continue For

                    ' Both ends must lie inside the zone, so a segment with one end outside is
                    ' skipped whole rather than clipped.
                    If x0 < TextBox2.Text Then Continue For
                    If x0 > TextBox4.Text Then Continue For
                    If y0 < TextBox3.Text Then Continue For
                    If y0 > TextBox5.Text Then Continue For

                    If x1 < TextBox2.Text Then Continue For
                    If x1 > TextBox4.Text Then Continue For
                    If y1 < TextBox3.Text Then Continue For
                    If y1 > TextBox5.Text Then Continue For

                ' Each segment becomes one row. Cells 2 to 5 hold the start and its two values,
                ' and cells 8 to 11 hold the end and its two values; cells 6 and 7 are not set
                ' here.
                n_Str = DataGridView2.Rows.Add
                DataGridView2.Rows(n_Str).Cells(0).Value = n_Str
                DataGridView2.Rows(n_Str).Cells(1).Value = DataGridView4.Rows(I).Cells(1).Value
                DataGridView2.Rows(n_Str).Cells(2).Value = x0
                DataGridView2.Rows(n_Str).Cells(3).Value = y0
                DataGridView2.Rows(n_Str).Cells(4).Value = Zb0
                DataGridView2.Rows(n_Str).Cells(5).Value = Zr0

                    DataGridView2.Rows(n_Str).Cells(8).Value = x1
                    DataGridView2.Rows(n_Str).Cells(9).Value = y1
                DataGridView2.Rows(n_Str).Cells(10).Value = X
                    DataGridView2.Rows(n_Str).Cells(11).Value = Y
99: Next k
999:
            Next I
        Next pk
        ' The form is shown again only after the whole model space has been scanned.
        Me.Show()
    End Sub
End Class
