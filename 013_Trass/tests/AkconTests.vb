Imports TestKit.Kit
Imports Vyxod
Imports Xunit

''' <summary>
''' The route these tests draw comes from the values set just before WriteRoute; each test sets only
''' the globals it needs.
''' </summary>
Public Class AkconTests

    ''' <summary>AKCON's button draws the .fl1's three wells (faces, rim circles at the top h) and the two pipes from tray to tray.</summary>
    <Fact>
    Public Sub AKCON_DrawsTheWellsAndPipesOfTheRoute()
        Dim dir = NewFolder("akcon")
        For p = 1 To 3
            ' Wells 1 to 3 get top marks 100, 99, 98 and trays 98.5, 98, 97.5, which are the z
            ' values the circle and pipe checks below expect.
            h(p) = 101 - p : OKT(p) = 99 - 0.5 * p : oci(p) = OKT(p)
        Next
        DLOK(1, 1) = 0.4
        WriteRoute(dir)
        Nastr.DirR = ""
        RunCommand(Plugin, "AKCON")
        OpenForm(Of Ychastok.frmAKCON)().Button1.PerformClick()
        Assert.Equal(180, Drawn("AcDbFace").Count)
        Assert.Equal({"0,0,100", "40,0,99", "80,0,98"}, Drawn("AcDbCircle").Select(Function(c) String.Join(",", CType(c.Center, Double()))).Distinct())
        Dim pipes = Drawn("AcDb3dSolid")
        Assert.Equal(2, pipes.Count)
        For k = 0 To 1
            ' Pipe k ends at well k+1's tray and starts 40 further on at the next well's tray,
            ' e.g. k=0 ends at x 0, z 98.5 and starts at x 40, z 98.
            Assert.Equal({40.0 * k, 0, 98.5 - 0.5 * k}, CType(pipes(k).EndPoint, Double()).Select(Function(v) Math.Round(v, 6)))
            Assert.Equal({40.0 * k + 40, 0, 98 - 0.5 * k}, CType(pipes(k).StartPoint, Double()).Select(Function(v) Math.Round(v, 6)))
        Next
        ' DLOK(1,1) was set to 0.4, and the test expects half of it as the pipe's major radius.
        Assert.Contains(vbTab & "majorradius=0.2", DrawingText())
    End Sub
End Class
