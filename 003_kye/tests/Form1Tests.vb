Imports System.Windows.Forms
Imports TestKit.Kit
Imports Xunit

Public Class Form1Tests

    <Fact>
    Public Sub WithoutTheKeyRequestItReportsThatNoKeyIsSeenAndDoesNotClose()
        ' With the stored value "1", showing the form raises exactly one prompt, and the form
        ' stays open.
        Setting("eng", "1")
        Setting("FolderWork", TempDir("kye"))
        Dim form As New kye.Form1()
        Dim asked = Answering(Sub() form.Show())
        Assert.Equal({"Программа не видит ключ "}, asked)
        Assert.False(form.IsDisposed)
        ' In both tests, Show leaves the stored value as a space followed by digits.
        Assert.Matches("^ \d+$", GetSetting("ZaldaTra", "Startup", "eng"))
        form.Dispose()
    End Sub

    <Fact>
    Public Sub AnyOtherValueReleasesTheKeyAndCloses()
        ' A value such as " 930" raises no prompt, and Show disposes the form.
        Setting("eng", " 930")
        Dim form As New kye.Form1()
        Dim asked = Answering(Sub() form.Show())
        Assert.Empty(asked)
        Assert.True(form.IsDisposed)
        Assert.Matches("^ \d+$", GetSetting("ZaldaTra", "Startup", "eng"))
    End Sub
End Class
