Imports TestKit.Kit
Imports Xunit

Public Class AkconTests

    ''' <summary>AKCON's button draws the .fl1's four wells (faces, rim circles at the top h) and the three pipes from tray to tray.</summary>
    <Fact>
    Public Sub AKCONDrawsTheWellsAndPipesOfTheRoute()
        NewFolder("akcon")
        For p = 1 To 4
            ' Tray levels OKT fall by 0.5 per well, giving 97.5, 97, 96.5 and 96, and oci gets the
            ' same values.
            OKT(p) = 98 - 0.5 * p : oci(p) = OKT(p)
        Next
        DLOK(1, 1) = 0.3
        WriteRoute()
        Nastr.DirR = ""
        RunCommand(GetType(Z_Trass.ClassTrass).Assembly, "AKCON")
        OpenForm(Of Ychastok.frmAKCON)().Button1.PerformClick()
        Assert.Equal(240, Entities("AcDbFace").Count)
        ' The rim circles sit at the levels h that WriteRoute writes, 100 - 0.2 * p, so 99.8 at x
        ' 1000 down to 99.2 at x 1120. Distinct folds repeated centres into one.
        Assert.Equal({"1000,500,99.8", "1040,500,99.6", "1080,500,99.4", "1120,500,99.2"},
                     Entities("AcDbCircle").Select(Function(c) String.Join(",", CType(c.Center, Double()))).Distinct())
        Dim pipes = Entities("AcDb3dSolid")
        Assert.Equal(3, pipes.Count)
        For k = 0 To 2
            ' Pipe k ends at well k+1's tray (97.5 - 0.5k) and starts at well k+2's tray, 0.5
            ' lower. Rounding to six places absorbs floating error in the solid's points.
            Assert.Equal({1000 + 40.0 * k, 500, 97.5 - 0.5 * k}, CType(pipes(k).EndPoint, Double()).Select(Function(v) Math.Round(v, 6)))
            Assert.Equal({1040 + 40.0 * k, 500, 97 - 0.5 * k}, CType(pipes(k).StartPoint, Double()).Select(Function(v) Math.Round(v, 6)))
        Next
        Dim text As New IO.StringWriter()
        CadHost.Drawing.Current.Write(text)
        ' The pipe radius 0.15 is half of the 0.3 set in DLOK(1, 1).
        Assert.Contains(vbTab & "majorradius=0.15", text.ToString())
    End Sub
End Class
