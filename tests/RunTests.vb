Public Class RunTests
    <Fact>
    Public Sub FloodSimulationShowsTheRunAgainstTheObservedFlow()
        Dim ws As String = PreparedWorkspace()
        Dim form As New frmFloodSimulate
        form.Show()
        Assert.Equal("泰森多边形插值雨量", form.ComboBox2.Text)
        Using d As New Driver
            Driver.Click(form.Button1)
            Assert.Empty(d.Messages)
        End Using
        Dim result As String = Path.Combine(ws, "Simulation", "simuDischargeFlood01.txt")
        Dim rows = File.ReadAllLines(result).Skip(1).Select(Function(l) l.Split({" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries).Select(Function(v) Single.Parse(v)).ToArray()).ToArray()
        Assert.Equal(6, rows.Length)
        Dim sim = rows.Select(Function(r) r(0)).ToArray(), obs = rows.Select(Function(r) r(1)).ToArray()
        Assert.True(sim.Max() > 0)
        Dim shown = form.DataGridView1.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)).ToArray()
        Assert.Equal({"0.2", Format(sim.Max(), "0.0"), Format(DetermCoff(obs, sim), "0.0") & "%", Format(RelaCoff(obs, sim), "0.0") & "%",
                      Format(RelaError(obs, sim), "0.0") & "%", Format(PeakRErr(obs, sim), "0.0") & "%"}, shown)
        form.Close()
    End Sub

    <Fact>
    Public Sub FloodSimulationWithAMissingInputDoesNotRun()
        Dim ws As String = PreparedWorkspace()
        File.Delete(Path.Combine(ws, "Parameter", "paraManning.asc"))
        Dim form As New frmFloodSimulate
        form.Show()
        Using d As New Driver
            Driver.Click(form.Button1)
            Assert.Contains("河道曼宁系数文件不存在", Assert.Single(d.Messages))
        End Using
        Assert.False(File.Exists(Path.Combine(ws, "Simulation", "simuDischargeFlood01.txt")))
        form.Close()
    End Sub
End Class
