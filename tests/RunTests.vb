''' <summary>
''' Runs the flood simulation end to end on prepared workspaces. It checks the output file against
''' the statistics the form shows, that changed channel side slopes change the result, and that a
''' missing Manning grid stops the run. It also checks that added floods are listed by name and run
''' on their own files, and that grids cut to end one row earlier still give flow. AddFlood builds
''' the extra flood folders by copying and shortening the sample Flood01 data.
''' </summary>
Public Class RunTests
    <Fact>
    Public Sub FloodSimulationShowsTheRunAgainstTheObservedFlow()
        Dim ws As String = PreparedWorkspace()
        Dim form As New frmFloodSimulate
        form.Show()
        ' Before any change, the rainfall choice shows this interpolation text.
        Assert.Equal("泰森多边形插值雨量", form.ComboBox2.Text)
        Using d As New Driver
            Driver.Click(form.Button1)
            Assert.Empty(d.Messages)
        End Using
        Dim result As String = Path.Combine(ws, "Simulation", "simuDischargeFlood01.txt")
        ' Skips the header line and parses every field of each remaining line as a Single.
        Dim rows = File.ReadAllLines(result).Skip(1).Select(Function(l) l.Split({" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries).Select(Function(v) Single.Parse(v)).ToArray()).ToArray()
        Assert.Equal(6, rows.Length)
        ' Column 0 is simulated flow and column 1 observed flow; the statistic helpers take them
        ' as (obs, sim).
        Dim sim = rows.Select(Function(r) r(0)).ToArray(), obs = rows.Select(Function(r) r(1)).ToArray()
        Assert.True(sim.Max() > 0)
        Dim shown = form.DataGridView1.Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value)).ToArray()
        ' The first shown row holds 0.2, the peak simulated flow to one decimal, then four
        ' statistics, each to one decimal with a percent sign.
        Assert.Equal({"0.2", Format(sim.Max(), "0.0"), Format(DetermCoff(obs, sim), "0.0") & "%", Format(RelaCoff(obs, sim), "0.0") & "%",
                      Format(RelaError(obs, sim), "0.0") & "%", Format(PeakRErr(obs, sim), "0.0") & "%"}, shown)
        ' Steeper channel sides (60 degrees for 30) change the run.
        Dim sides As String = Path.Combine(ws, "Parameter", "paraSideSlope.asc")
        Dim lines = File.ReadAllLines(sides)
        ' The first six lines are the ASCII grid header and are kept as they are; only cell lines
        ' have 30 replaced by 60.
        File.WriteAllLines(sides, lines.Take(6).Concat(lines.Skip(6).Select(Function(l) l.Replace("30", "60"))))
        Using d As New Driver
            Driver.Click(form.Button1)
        End Using
        Assert.NotEqual(sim, File.ReadAllLines(result).Skip(1).Select(Function(l) Single.Parse(l.Split({" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries)(0))))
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
        ' The run stops before any output file is written.
        Assert.False(File.Exists(Path.Combine(ws, "Simulation", "simuDischargeFlood01.txt")))
        form.Close()
    End Sub

    <Fact>
    Public Sub FloodsAreListedInNameOrderAndTheLastRunsOnItsOwnFiles()
        Dim ws As String = NewWorkspace()
        ' The floods are added as Flood03 and then Flood02, yet they must be listed in name order
        ' afterwards.
        AddFlood(ws, 3, 4)
        AddFlood(ws, 2, 5)
        PreparedWorkspace(ws)
        Assert.Equal({"Flood01", "Flood02", "Flood03"}, Flood.Select(Function(f) f.FloodName))
        Dim form As New frmFloodSimulate
        form.Show()
        ' Index 2 is Flood03, the flood with 4 steps.
        form.ComboBox1.SelectedIndex = 2
        Using d As New Driver
            Driver.Click(form.Button1)
            Assert.Empty(d.Messages)
        End Using
        Dim config As New CFilesConfig With {.filename = Path.Combine(ws, "lms.config")}
        config.LoadConfig()
        Assert.EndsWith("Flood03\obsDischarge03.txt", config.ObsDischarge)
        ' The rain count equals Flood03's 4 steps, and RnValues(3) is its fourth rain grid.
        Assert.Equal("4", config.RnCountOfTimes)
        Assert.EndsWith("Flood03\obsRain103004.asc", config.RnValues(3))
        ' 5 lines: a header plus one line per step of Flood03.
        Assert.Equal(5, File.ReadAllLines(Path.Combine(ws, "Simulation", "simuDischargeFlood03.txt")).Length)
        form.Close()
    End Sub

    <Fact>
    Public Sub OutletDrainingOntoTheLastRowReportsDischarge()
        Dim ws As String = NewWorkspace()
        For Each grid As String In Directory.GetFiles(ws, "*.asc", SearchOption.AllDirectories)
            Dim lines = File.ReadAllLines(grid)
            ' Every grid gets nrows 4 on its second header line and loses its last cell line, so
            ' all grids end one row earlier together.
            lines(1) = "nrows 4"
            File.WriteAllLines(grid, lines.Take(lines.Length - 1))
        Next
        PreparedWorkspace(ws)
        Dim form As New frmFloodSimulate
        form.Show()
        Using d As New Driver
            Driver.Click(form.Button1)
            Assert.Empty(d.Messages)
        End Using
        Dim sim = File.ReadAllLines(Path.Combine(ws, "Simulation", "simuDischargeFlood01.txt")).Skip(1).Select(Function(l) Single.Parse(l.Split({" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries)(0)))
        Assert.True(sim.Max() > 0)
        form.Close()
    End Sub

    ''' <summary>Data\FloodNN: the sample flood's first steps under the number n.</summary>
    Private Sub AddFlood(ByVal ws As String, ByVal n As Integer, ByVal steps As Integer)
        Dim src As String = Path.Combine(ws, "Data", "Flood01"), dst As String = Path.Combine(ws, "Data", "Flood" & Format(n, "00"))
        Directory.CreateDirectory(dst)
        Dim data = File.ReadAllLines(Path.Combine(src, "dataFlood01.txt"))
        ' The first data line holds " 60 6 " for the sample's 6 steps; only the step count
        ' changes, giving " 60 4 " for 4 steps.
        data(0) = data(0).Replace(" 60 6 ", " 60 " & steps & " ")
        ' Keeps the first steps + 2 lines, so 6 lines for 4 steps.
        File.WriteAllLines(Path.Combine(dst, "dataFlood" & Format(n, "00") & ".txt"), data.Take(steps + 2))
        ' Keeps a header plus one observed line per step.
        File.WriteAllLines(Path.Combine(dst, "obsDischarge" & Format(n, "00") & ".txt"), File.ReadAllLines(Path.Combine(src, "obsDischarge01.txt")).Take(steps + 1))
        For i As Integer = 1 To steps
            ' The name joins 1, the two-digit flood number and the three-digit step, so flood 3,
            ' step 4 gives obsRain103004.asc, the name the config test expects.
            File.Copy(Path.Combine(src, "obsRain101" & Format(i, "000") & ".asc"), Path.Combine(dst, "obsRain1" & Format(n, "00") & Format(i, "000") & ".asc"))
        Next
    End Sub
End Class
