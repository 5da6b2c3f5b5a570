''' <summary>
''' These tests cover flood data on its own: reading a discharge file, the refusal of a station
''' index past the last, and inverse-distance interpolation of gauge rain into grids written under a
''' save prefix.
''' </summary>
Public Class FloodDataTests
    <Fact>
    Public Sub DischargeFileSkipsBlankLines()
        Dim file As String = Path.Combine(NewFolder(), "simuDischarge.txt")
        ' The two blank lines are skipped, so only the rows 1 2 and 3 4 give values.
        IO.File.WriteAllText(file, "Q obs" & vbCrLf & "1 2" & vbCrLf & vbCrLf & "3 4" & vbCrLf & vbCrLf)
        Dim observed As New CDischarge
        observed.ImportDischarge(file, CDischarge.eDischargeType.eObserve)
        Assert.Equal({2.0F, 4.0F}, observed.Discharge)
    End Sub

    <Fact>
    Public Sub StationPastTheLastIsRefused()
        Dim flood As New stHistoryFlood With {.CountOfSections = 3}
        flood.CountOfRains = 2
        Dim rain() As Double = Nothing, rainSingle() As Single = Nothing
        Using d As New Driver
            ' With two rain stations, index 2 is out of range, so each of the four calls shows one
            ' message instead of throwing.
            flood.MaxRainValue(2)
            flood.MinRainValue(2)
            flood.ExportRain(2, rain)
            flood.ExportRain(2, rainSingle)
            Assert.Equal(4, d.Messages.Count)
        End Using
    End Sub

    <Fact>
    Public Sub InverseDistanceRainFillsTheGridFromItsGauges()
        ChooseWorkspace(New frmMain)
        ' A gauge in the upper half of the top row's second cell, then 21 outside the grid.
        RainGauge.Clear()
        RainGauge.Add(New stRainGauge With {.Pos = New Drawing.Point(150, 460)})
        For i As Integer = 1 To 21
            RainGauge.Add(New stRainGauge With {.Pos = New Drawing.Point(1000, 1000)})
        Next
        ' Step 1: the first gauge reads 10 and the others nothing; step 2: no gauge reads.
        Dim readings(1, 21) As Double
        For i As Integer = 0 To 21
            readings(0, i) = If(i = 0, 10, -1)
            readings(1, i) = -1
        Next
        Dim rain() As Double = Nothing, save As String = Path.Combine(NewFolder(), "rain")
        Try
            ' Two time steps are interpolated. Step 1's grid is written to the save prefix plus
            ' 001.
            InverDistInterpolate(readings, 2, rain, save)
        Finally
            RainGauge.Clear()
        End Try
        Dim first = GridValues(save & "001.asc")
        Assert.Equal({-9999, 10, 10, 10}, first.Take(4))
        ' These three cells of the returned array hold -1, 0 and 0.
        Assert.Equal({-1, 0, 0}, {rain(1), rain(2), rain(4)})
    End Sub
End Class
