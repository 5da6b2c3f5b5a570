''' <summary>
''' These tests drive the program's forms as a user would. Each test chooses a new copy of the
''' sample workspace, uses Driver to answer the message boxes and dialogs that the forms open, and
''' then checks both the grid files written under Parameter and the module-level state that the
''' forms change. The last test saves the globals it edits and restores them in Finally, because
''' every test shares that state and Driver turns off parallel runs.
''' </summary>
Public Class DialogTests
    <Fact>
    Public Sub RiverSectionWritesTheChannelGrids()
        Dim main As New frmMain
        Dim ws As String = ChooseWorkspace(main)
        ImportGrids(main)
        GenerateRiverCells()
        Dim param As String = Path.Combine(ws, "Parameter")
        ' Accumulation -9999 1 1 1 / 1 2 4 1 / 1 2 11 1 (then NODATA rows) with classes [1,2) hillslope, [2,4) reach 1, [4,11] reach 2.
        Assert.Equal({-9999, 2, 2, 2, 2, 41, 42, 2, 2, 41, 42, 2}, GridValues(Path.Combine(param, "paraRiverCell.asc")).Take(12))
        ' The bottom width of each reach class is ten times its threshold, because
        ' GenerateRiverCells puts 10 * t in TextBox1. Cells with threshold 2 get 20 and cells with
        ' threshold 4 get 40, while hillslope cells stay -9999.
        Assert.Equal({-9999, -9999, -9999, -9999, -9999, 20, 40, -9999, -9999, 20, 40, -9999}, GridValues(Path.Combine(param, "paraBottomWidth.asc")).Take(12))
        ' The other channel grids use the same mask: cell 1, a hillslope cell, holds -9999 and
        ' cell 5, a reach cell, holds a value.
        For Each f In {"paraBottomSlope.asc", "paraSideSlope.asc", "paraManning.asc"}
            Dim values = GridValues(Path.Combine(param, f))
            Assert.Equal(-9999.0, values(1))
            Assert.NotEqual(-9999.0, values(5))
        Next
        ' Cell 6 lies in the second reach class, and its Manning value is checked to six decimal
        ' places.
        Assert.Equal(0.025, GridValues(Path.Combine(param, "paraManning.asc"))(6), 6)
        ' Accum_Num takes 2, the first threshold given.
        Assert.Equal(2.0F, Accum_Num)
        Assert.Equal(42.0, colRaster.Item(KeyRiverCell).MaxValue)
    End Sub

    <Fact>
    Public Sub RiverSectionWithoutThresholdWritesNothing()
        Dim main As New frmMain
        Dim ws As String = ChooseWorkspace(main)
        ImportGrids(main)
        Dim form As New FrmSetRiverSection
        form.Show()
        Using d As New Driver
            Driver.Click(form.btnOK)
            Assert.Equal({"尚未设置河道属性，请先设置河道属性"}, d.Messages)
        End Using
        Assert.False(File.Exists(Path.Combine(ws, "Parameter", "paraManning.asc")))
        form.Close()
    End Sub

    <Fact>
    Public Sub RiverSectionRefusesAnEleventhClassAndReportsWhatFails()
        Dim main As New frmMain
        ChooseWorkspace(main)
        Using d As New Driver
            ' No flow accumulation yet: saving the classes is reported, not thrown.
            Dim bare As New FrmSetRiverSection
            bare.Show()
            Driver.Click(bare.btnExp)
            ' Exporting before any flow accumulation is imported gives two message boxes and no
            ' exception.
            Assert.Equal(2, d.Messages.Count)
            bare.Close()
        End Using
        ImportGrids(main)
        Dim form As New FrmSetRiverSection
        form.Show()
        Using d As New Driver
            ' Ten thresholds are added in rising order, and only the tenth is refused, with the
            ' ten-class message.
            For Each t As Double In {2, 3, 4, 5, 6, 7, 8, 9, 10, 10.5}
                form.txtSectionValue.Text = t.ToString
                Driver.Click(form.btnAdd)
            Next
            Assert.Equal({"本系统只支持10级分类"}, d.Messages)
            Assert.Equal(11, form.DataGridView1.RowCount)
            ' A table file cut short is reported.
            Dim table As String = Path.Combine(NewFolder(), "sections.txt")
            ' The table declares three entries but holds only one data line, so importing it shows
            ' one more message.
            File.WriteAllLines(table, {"3", "ID Class SepValue", "0"})
            d.Paths.Enqueue(table)
            Driver.Click(form.btnImp)
            Assert.Equal(3, d.Messages.Count)
        End Using
        form.Close()
    End Sub

    <Fact>
    Public Sub ReservoirThresholdRewritesTheReservoirGrid()
        Dim main As New frmMain
        Dim ws As String = ChooseWorkspace(main)
        Dim grid As String = Path.Combine(ws, "Parameter", "paraReservoieCell.asc")
        Using d As New Driver
            ' The threshold dialog opens as a modal form, so Driver hands it to OnForm.
            d.OnForm = Sub(f)
                           Dim form = DirectCast(f, FrmSetResCell_Threshold)
                           Assert.Equal("100", form.txtThreshold.Text)
                           form.txtThreshold.Text = ""
                           Driver.Click(form.btnOK)
                           Assert.Equal(100.0, GridValues(grid).Max())
                           Assert.True(form.Visible)
                           form.txtThreshold.Text = "250"
                           Driver.Click(form.btnOK)
                       End Sub
            Driver.Click(main.tlGenResCell)
            Assert.Equal({"请输入数值型的水库单元阈值", "成功导入水库单元"}, d.Messages)
        End Using
        Assert.Equal({-9999, 250, 250, 250, 250, 250, 250, 250, 250, 250, 250, 250, -9999}, GridValues(grid).Take(13))
        Assert.Null(frmSetResCell)
    End Sub

    <Fact>
    Public Sub ModelSettingStoresEditsOnOkOnly()
        Dim saved = Tuple.Create(Time_Delta, Accum_Num)
        Try
            Dim form As New frmModelSetting
            form.Show()
            SetValue(form, "Time_Delta", "45")
            ' Cancel leaves Time_Delta at its saved value, because only btnOK writes the rows
            ' back.
            Driver.Click(form.btnCancel)
            Assert.Equal(saved.Item1, Time_Delta)

            form = New frmModelSetting
            form.Show()
            Assert.Equal(CStr(Accum_Num), CStr(Row(form, "Accum_Num").Cells(1).Value))
            SetValue(form, "Time_Delta", "30")
            SetValue(form, "Accum_Num", "5")
            Driver.Click(form.btnOK)
            Assert.Equal(30, Time_Delta)
            Assert.Equal(5.0F, Accum_Num)
            ' Untouched rows come back as they were: simuDischarge keeps its text, and an empty
            ' simuEvpor stays Nothing.
            Assert.Equal("simuDischarge", simuDischarge)
            Assert.Null(simuEvpor)
        Finally
            Time_Delta = saved.Item1
            Accum_Num = saved.Item2
        End Try
    End Sub

    ''' <summary>
    ''' Finds a row by the name in column 0. Single throws if that name is missing or appears twice.
    ''' </summary>
    Private Function Row(ByVal form As frmModelSetting, ByVal name As String) As DataGridViewRow
        Return form.DataGridView1.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(0).Value) = name)
    End Function

    Private Sub SetValue(ByVal form As frmModelSetting, ByVal name As String, ByVal value As String)
        Row(form, name).Cells(1).Value = value
    End Sub
End Class
