Public Class CollectionTests
    Private Shared Function Raster(ByVal key As String) As CRaster
        Return New CRaster With {.Key = key}
    End Function

    <Fact>
    Public Sub RasterCollectionKeepsItsListKeysAndFlagsInStep()
        Dim rasters As New CRasterCollecton
        Dim a As CRaster = Raster("A"), b As CRaster = Raster("B")
        rasters.Add(a)
        rasters.Add(b)
        rasters.SelectedItem(b) = True
        ' What is not held is not removed, and nothing is added instead.
        Assert.Equal(-1, rasters.Remove(Raster("C")))
        Assert.Equal(-1, rasters.Remove("C"))
        ' The same raster twice fails and leaves the order, so the flags still match.
        Assert.Equal(-1, rasters.Add(a))
        Assert.Equal(2, rasters.Count)
        Assert.Same(a, rasters.Item(0))
        Assert.True(rasters.SelectedItem(1))
        ' A raster put in place of another is found under its own key only.
        Dim d As CRaster = Raster("D")
        rasters.Item(0) = d
        Assert.Null(rasters.Item("A"))
        Assert.Same(d, rasters.Item("D"))
    End Sub

    <Fact>
    Public Sub RemoveAtTakesTheEntryAtItsIndex()
        Dim values As New CTCollecton(Of String)
        Dim first As String = "q", other As String = "r"
        values.Add(first)
        values.Add(other)
        values.Add(first)
        values.RemoveAt(2)
        Assert.Equal({"q", "r"}, values.Cast(Of String))
    End Sub
End Class
