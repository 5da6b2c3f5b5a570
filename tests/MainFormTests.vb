''' <summary>
''' Checks the main window: its default instance carries all six toolbar captions, and choosing a
''' workspace writes the derived grids, fills the raster collection, finds the single sample flood
''' and enables the later toolbar steps.
''' </summary>
Public Class MainFormTests
    <Fact>
    Public Sub MainFormHoldsItsToolbar()
        ' The form is the project's My.Forms default instance, not a new object.
        Dim main As frmMain = ZENTALIX.LMS.My.MyProject.Forms.frmMain
        Dim captions = main.ToolStrip1.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToList()
        For Each caption In {"确定工作目录", "不可调参数", "参数初始化", "参数敏感性分析", "洪水模拟", "模型设置"}
            Assert.Contains(caption, captions)
        Next
    End Sub

    <Fact>
    Public Sub ChoosingTheWorkspaceBuildsTheGridsAndFindsTheFloods()
        Dim main As New frmMain
        ' ChooseWorkspace returns the workspace folder that the derived grid paths below are
        ' resolved against.
        Dim ws As String = ChooseWorkspace(main)
        For Each f In {"Data/dataSubbasin.asc", "Parameter/paraCellType.asc", "Parameter/paraSlopeCell.asc", "Parameter/paraReservoieCell.asc", "Parameter/paraRiverCell.asc"}
            Assert.True(File.Exists(Path.Combine(ws, f)), f)
        Next
        For Each key In {"DEM", "Subbasin", "CellType", "SlopeCell", "ReservoieCell", "RiverCell", "Landuse", "Soiltype"}
            Assert.NotNull(colRaster.Item(key))
        Next
        ' The sample workspace holds exactly one flood, named Flood01, set to nearest
        ' interpolation.
        Assert.Equal(1, Flood.Count)
        Assert.Equal("Flood01", Flood(0).FloodName)
        Assert.True(Flood(0).IsNearestInterpolate)
        Assert.True(main.tlInitParam.Enabled AndAlso main.tlFloodSimulate.Enabled AndAlso main.tlModelSetting.Enabled)
        Assert.Equal(4, Gridinfo.ncols)
    End Sub
End Class
