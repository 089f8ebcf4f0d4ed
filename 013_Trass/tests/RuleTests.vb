Imports System.IO
Imports TestKit.Kit
Imports Trass
Imports Vyxod
Imports Xunit

''' <summary>The rules the commands rest on.</summary>
Public Class RuleTests

    ''' <summary>
    ''' The section files that the sections editor writes (Kanal?.sec, Kanal?.tryb and the summary
    ''' Sech?.txt) are the ones the route commands read back: ВВод_Сеч the anchorings, widths and
    ''' diameters, ReadShechBKTG the summary in metres. The one channel of section 1 counts in it.
    ''' </summary>
    <Fact>
    Public Sub WhatTheSectionsEditorWritesTheRouteCommandsReadBack()
        Dim dir = NewFolder("sections")
        WriteSections(dir)
        RunCommand(Plugin, "sech_t")
        OpenForm(Of frmKanal)().Button10.PerformClick()
        Assert.Equal({" 1", " 1200", " 1800", " 200", " 150", " 665", " 530", " 10", " 50"}, File.ReadAllLines(dir & "SechK.txt").Skip(24).Take(9))
        Call New ClassTrass().ВВод_Сеч()
        Assert.Equal({"1", "0", "1500"}, {Stroi_nse(0), Stroi_Priv(0), Stroi_Shir(0)}.Select(Function(v) CStr(v).Trim()))
        Assert.Equal({"1", "400", "530"}, {tryb_nse(0), tryb_Priv(0), tryb_Dia(0)}.Select(Function(v) CStr(v).Trim()))
        ReadShechBKTG()
        Assert.Equal({1.2, 1.8, 0.2, 0.15, 0.665, 0.53}, Enumerable.Range(1, 6).Select(Function(k) Math.Round(DLOK(1, k), 9)))
    End Sub

    ''' <summary>The plan of a network goes on the layer its name's prefix gives (K12 and K13 before K1), with a second layer beside it.</summary>
    <Theory>
    <InlineData("K1", "_ПР_Канализация_бытовая")>
    <InlineData("K12", "_ПР_Канализация_ОС")>
    <InlineData("K13", "_ПР_ Канализация_дренаж")>
    <InlineData("K2", "_ПР_ Канализация_ливневая")>
    <InlineData("B1", "_ПР_ Водопровод")>
    <InlineData("B2", "_ПР_ Водопровод_Н")>
    <InlineData("G1", "_ПР_ Газопровод_НД")>
    <InlineData("G2", "_ПР_ Газопровод_СД")>
    <InlineData("G3", "_ПР_ Газопровод_ВД1")>
    <InlineData("G4", "_ПР_ Газопровод_ВД2")>
    <InlineData("T1", "_ПР_ Теплосеть")>
    Public Sub ThePlanLayerOfANetworkFollowsThePrefixOfItsName(network As String, layer As String)
        Dim dir = NewFolder("layers", network)
        WriteRoute(dir, network)
        ' An install folder whose tables of wells (OGRAW<letter><group>.txt) are empty for every kind of network.
        Dim disk = TempDir("trass_layers_disk")
        Dim tables = Directory.CreateDirectory(disk & "/san/BAS/Rus/NormativTxt").FullName
        For Each kind In "KBGT"
            For Each group In {"kol", "xart", "sych", "per"}
                File.WriteAllLines(tables & "/OGRAW" & kind & group & ".txt", {"0", "-", "-", "ZZZ"})
            Next
        Next
        Setting("Disk", disk)
        RunCommand(Plugin, "PlanCeti")
        Assert.Equal(layer, Current().ActiveLayer.Name)
        Assert.Equal(layer & "_1", Name_Plan_cet_vun)
        Assert.NotNull(OpenForm(Of frmSechbb0)())
    End Sub
End Class
