''' <summary>
''' These tests check how grids reach the project. They cover the menu imports that copy grids into
''' Parameter and register them in colRaster, a workspace without a Data folder, and each
''' ImportCRaster mode with its return value, its copy and its effect on colRaster and Gridinfo.
''' </summary>
Public Class ImportTests
    <Fact>
    Public Sub MenuImportsCopyTheGridsToTheParameterFolder()
        Dim main As New frmMain
        Dim ws As String = ChooseWorkspace(main)
        ' ImportGrids returns its Driver already disposed, so the three recorded messages can
        ' still be checked in import order.
        Dim d As Driver = ImportGrids(main)
        Assert.Equal({"成功导入流向", "成功导入坡度", "成功导入累积流数"}, d.Messages)
        For Each key In {"FlowDirection", "Slope", "FlowAccumulation"}
            Assert.NotNull(colRaster.Item(key))
            Assert.True(File.Exists(Path.Combine(ws, "Parameter", "para" & key & ".asc")), key)
        Next
        ' The copied flow accumulation keeps its cell values, with a highest count of 11.
        Assert.Equal(11.0, GridValues(Path.Combine(ws, "Parameter", "paraFlowAccumulation.asc")).Max())
        ' The toolbar state is checked only after 300 ms of pumped messages, so timers have
        ' ticked.
        Driver.Pump(300)
        Assert.True(main.tlGenRivNet.Enabled)
    End Sub

    <Fact>
    Public Sub FolderWithoutDataIsReportedAndLeavesTheToolbarOff()
        Dim main As New frmMain
        ' A new empty folder has no Data folder, so choosing it reports a missing folder.
        Dim ws As String = NewFolder()
        Using d As New Driver
            main.FolderBrowserDialog1.SelectedPath = ws
            Driver.Click(main.tlWorkFolder)
            Assert.Contains(d.Messages, Function(m) m.Contains("不存在"))
            Assert.Contains(d.Messages, Function(m) m.Contains("Data"))
        End Using
        Assert.False(main.tlInitParam.Enabled OrElse main.tlFloodSimulate.Enabled OrElse main.tlUnAdjustParam.Enabled)
    End Sub

    <Fact>
    Public Sub ImportCRasterModes()
        Dim main As New frmMain
        Dim ws As String = ChooseWorkspace(main)
        Dim grid As String = Path.Combine(ws, "grids", "slope.asc")
        Dim header = Gridinfo
        ' Read only: held under its key, not copied; the project's grid header stays the DEM's.
        Assert.Equal(1, ImportCRaster(grid, "Slope", eImportRaster.eImportNotCopy, "坡度"))
        Assert.Equal("坡度", colRaster.Item("Slope").CRasterName)
        Assert.False(File.Exists(Path.Combine(ws, "Parameter", "paraSlope.asc")))
        Assert.Equal(header, Gridinfo)
        ' A fractional cell size is kept.
        Dim fine As String = Path.Combine(ws, "grids", "fine.asc")
        File.WriteAllText(fine, File.ReadAllText(grid).Replace("cellsize 100", "cellsize 0.25"))
        Dim fineRaster As New CRaster
        fineRaster.Import(fine)
        Assert.Equal(0.25, fineRaster.Cellsize)
        ' Copy only: the file arrives, and a key not held yet stays out of colRaster.
        Assert.Equal(0, ImportCRaster(Path.Combine(ws, "grids", "flowdir.asc"), "FlowDirection", eImportRaster.eCopyNotImport, "流向"))
        Assert.True(File.Exists(Path.Combine(ws, "Parameter", "paraFlowDirection.asc")))
        Assert.Null(colRaster.Item("FlowDirection"))
        ' A grid already at its workspace name is read in place.
        Dim landuse As String = strDataFol & "\dataLanduse.asc"
        Assert.Equal(1, ImportCRaster(landuse, "Landuse", eImportRaster.eImportAndCopy, "土地利用类型"))
        ' Six cells of the land-use grid hold class 2.
        Assert.Equal(6, GridValues(landuse).Count(Function(v) v = 2))
        ' A missing grid adds nothing.
        Using d As New Driver
            ' A missing file returns 0 and shows exactly one message.
            Assert.Equal(0, ImportCRaster(Path.Combine(ws, "none.asc"), "Manning", eImportRaster.eImportAndCopy, "曼宁"))
            Assert.Single(d.Messages)
        End Using
        Assert.Null(colRaster.Item("Manning"))
    End Sub
End Class
