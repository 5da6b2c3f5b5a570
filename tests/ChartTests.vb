Public Class ChartTests
    <Fact>
    Public Sub BarsStandInTheirSlotsOnEveryRedraw()
        ' 300 x 200 with three values of 5 up to 10: slots 51.25 wide from x = 35, bars 41 wide
        ' one bar width into their slot, rising from y = 165 to about 101.
        Dim chart As New CChart With {.pWidth = 300, .pHeight = 200, .Maximum = 10}
        Dim bmp As Drawing.Bitmap = Nothing
        For redraw As Integer = 1 To 2
            chart.DrawCoordinate2(bmp, 3)
            chart.DrawDataBar(bmp, {5, 5, 5})
        Next
        Assert.Equal(Drawing.Color.Red.ToArgb(), bmp.GetPixel(96, 140).ToArgb())
    End Sub
End Class
