Imports System.Reflection

Public Class ParameterTests
    ''' <summary>
    ''' Puts a file named out plus the given extension, such as out.txt, in the folder NewFolder
    ''' returns.
    ''' </summary>
    Private Shared Function TempFile(ByVal extension As String) As String
        Return Path.Combine(NewFolder(), "out" & extension)
    End Function

    ''' <summary>
    ''' Reads a grid from the workspace's Parameter folder through GridValues as an array of
    ''' doubles.
    ''' </summary>
    Private Shared Function Values(ByVal ws As String, ByVal file As String) As Double()
        Return GridValues(Path.Combine(ws, "Parameter", file))
    End Function

    <Fact>
    Public Sub PropertyTableIsEditedExportedImportedAndDistributed()
        Dim ws As String = ChooseWorkspace(New frmMain)
        Dim form As New frmImpProperty
        ' With land use chosen, the first grid column holds the classes 1 and 2 as doubles; after
        ' the later import they come back as the strings "1" and "2".
        form.SetControl(frmImpProperty.eImportDataType.eLanduse)
        form.Show()
        Dim grid = form.DataGridView1
        Assert.Equal({1.0, 2.0}, {grid.Rows(0).Cells(0).Value, grid.Rows(1).Cells(0).Value})
        Dim table As String = TempFile(".txt")
        ' The same table path is queued before the export and again before the import, so the
        ' import reads back what the export wrote.
        Using d As New Driver
            Driver.Click(form.cmnuStartEdit)
            grid.Rows(1).Cells(2).Value = "0.5"
            Driver.Click(form.cmnuStopEdit)
            d.Paths.Enqueue(table)
            Driver.Click(form.btnExp)
            ' The 0.9 saved after the export must be replaced by the import, which restores the
            ' exported 0.5.
            grid.Rows(1).Cells(2).Value = "0.9"
            Driver.Click(form.cmnuSaveEdit)
            d.Paths.Enqueue(table)
            Driver.Click(form.btnImp)
            Assert.Equal("0.5", CStr(grid.Rows(1).Cells(2).Value))
            ' Distributing writes the parameter grids that are checked after the Using block.
            Driver.Click(form.btnDistribute)
            ' A class saved with no name is shown again.
            Dim before As Integer = d.Messages.Count
            ' Clearing the name cell of row 1 leaves a class with no name before saving.
            grid.Rows(1).Cells(1).Value = Nothing
            Driver.Click(form.cmnuSaveEdit)
            Driver.Click(form.cmnuAdd)
            ' Saving the unnamed class and adding a row must not add any message to the driver's
            ' list.
            Assert.Equal(before, d.Messages.Count)
            Assert.Equal({"1", "2"}, {grid.Rows(0).Cells(0).Value, grid.Rows(1).Cells(0).Value})
        End Using
        ' The export must have written the table even though the import later read it back.
        Assert.True(File.Exists(table))
        ' Land use -9999 1 1 2 / 1 1 2 2 / 1 2 2 2: Fper 0.8 for class 1, 0.5 for class 2.
        Assert.Equal({-9999, 0.8, 0.8, 0.5, 0.8, 0.8, 0.5, 0.5, 0.8, 0.5, 0.5, 0.5}, Values(ws, "paraFper.asc").Take(12))
        ' The first three land-use property names are skipped, and each remaining one must have
        ' its grid under Parameter.
        For Each f In LUPropFName.Skip(3)
            Assert.True(File.Exists(Path.Combine(ws, "Parameter", f & FASC)), f)
        Next
        ' Soil properties are distributed directly, without going through the form.
        DistributeProperties(frmImpProperty.eImportDataType.eSoilType)
        For Each f In STPropFName.Skip(2)
            ' Cell 1 of each soil grid must equal that property's STPropValue entry, found by the
            ' name's position in STPropFName, to 4 decimal places.
            Assert.Equal(STPropValue(Array.IndexOf(STPropFName, f)), Values(ws, f & FASC)(1), 4)
        Next
    End Sub

    <Fact>
    Public Sub RiverTableIsReadAndShown()
        Dim river As String = TempFile(".txt")
        ' The table's first line gives the row count 2, then a pipe-separated header, then one
        ' line per reach.
        File.WriteAllLines(river, {"2", "ID|Width|SSlope|BSlope", "1|10|45|0.5", "2|20|30|0.2"})
        Dim form As New frmImpProperty
        Using d As New Driver
            ' The path is queued before SetControl, so the river table is read during that call.
            d.Paths.Enqueue(river)
            form.SetControl(frmImpProperty.eImportDataType.eRiverNet)
        End Using
        ' The two-row table gives two combo box items.
        Assert.Equal(2, form.ComboBox1.Items.Count)
        Assert.Equal("10", CStr(form.DataGridView1.Rows(1).Cells(1).Value))
    End Sub

    <Fact>
    Public Sub InitialSoilWaterRunsOnANewWorkspaceAndOffersItsResults()
        Dim ws As String = PreparedWorkspace()
        ' No lms.config exists yet, so the run starts from a workspace without saved settings.
        Assert.False(File.Exists(Path.Combine(ws, "lms.config")))
        Dim saved As Single = InitSW
        Dim form As New frmInitParameters
        form.Show()
        ' A start with text after its number still raises an end below it.
        form.TextBox1.Text = "30x"
        form.TextBox2.Text = "10"
        ' OnLostFocus is Protected on Control, so reflection is needed to raise the lost-focus
        ' handling that a real focus change would.
        form.TextBox1.GetType().GetMethod("OnLostFocus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.TextBox1, {EventArgs.Empty})
        Assert.Equal("30.1", form.TextBox2.Text)
        form.TextBox1.Text = "20"
        form.TextBox2.Text = "80"
        ' Start 20, end 80 and a count of 2 give runs at the two ends only, 20.0 and 80.0, as the
        ' output file names show.
        form.NumericUpDown1.Value = 2
        Try
            Using d As New Driver
                Driver.Click(form.Button3)
                Assert.Contains("初始含水量分析计算结束", Assert.Single(d.Messages))
                For Each v In {"20.0", "80.0"}
                    ' Each run file has 7 lines, a header plus one line per step of the 6-step
                    ' sample flood.
                    Assert.Equal(7, File.ReadAllLines(Path.Combine(ws, "Simulation", "simuDischarge" & v & ".txt")).Length)
                Next
                Assert.Equal("80.0%", form.DataGridView1.Rows(1).Cells(0).Value)

                Driver.Click(form.tlResult)
                Assert.Equal(3, frmRltGrd.DataGridView1.ColumnCount)
                Dim exported As String = TempFile(".txt")
                d.Paths.Enqueue(exported)
                Driver.Click(frmRltGrd.btnExport)
                ' The exported result table has 7 non-blank lines, the same count as each run
                ' file.
                Assert.Equal(7, File.ReadAllLines(exported).Count(Function(l) l.Trim() <> ""))
                frmRltGrd.Close()

                Dim table As String = TempFile(".txt")
                d.Paths.Enqueue(table)
                Driver.Click(form.tlOPResult)
                ' The output table has three non-blank lines for the two runs made.
                Assert.Equal(3, File.ReadAllLines(table).Count(Function(l) l.Trim() <> ""))

                Dim picture As String = TempFile(".jpg")
                ' A right click at (5, 5) on the picture comes before the save menu item is
                ' clicked.
                form.PictureBox2.GetType().GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.PictureBox2, {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
                d.Paths.Enqueue(picture)
                Driver.Click(form.cmnuSavePic)
                Assert.True(New FileInfo(picture).Length > 0)

                ' Row 1 is the 80.0% run, so setting parameters from it must make InitSW 80.
                form.DataGridView1.CurrentCell = form.DataGridView1.Rows(1).Cells(0)
                Driver.Click(form.tlSetParams)
                Assert.Equal(80.0F, InitSW)
            End Using
        Finally
            ' InitSW is shared state; restoring it in Finally keeps 80 from leaking into later
            ' tests even when an assertion fails.
            InitSW = saved
            form.Close()
        End Try
    End Sub

    ''' <summary>Runs 参数敏感性分析 over the parameter with the given name, at ratios 50 and 150.</summary>
    Private Shared Function RunSensitivity(ByVal parameter As String, ByVal d As Driver) As frmSensity
        Dim form As New frmSensity
        form.Show()
        form.ComboBox2.SelectedItem = parameter
        form.TextBox1.Text = "50"
        form.TextBox2.Text = "150"
        ' A count of 2 with ratios 50 and 150 gives two runs, at exactly those ratios.
        form.NumericUpDown3.Value = 2
        Driver.Click(form.Button3)
        ' Only the last message is checked, so earlier messages in the same driver do not matter.
        Assert.Contains("计算结束", d.Messages.Last())
        Return form
    End Function

    Private Shared Function Simulated(ByVal ws As String, ByVal key As String, ByVal ratio As String) As String()
        ' Takes the first space- or tab-separated field of every line; vbTab(0) turns the tab
        ' string into its Char. Key K at ratio 50.0 reads SensityDisChargeK50.0.txt.
        Return File.ReadAllLines(Path.Combine(ws, "Simulation", "SensityDisCharge" & key & ratio & ".txt")).Select(Function(l) l.Split({" "c, vbTab(0)}, StringSplitOptions.RemoveEmptyEntries)(0)).ToArray()
    End Function

    <Fact>
    Public Sub SoilSensitivityRunsOnANewWorkspaceAndOffersItsResults()
        Dim ws As String = PreparedWorkspace()
        Using d As New Driver
            Dim form As frmSensity = RunSensitivity(STPropCnName(3), d)
            ' Runs at 50 and 150 percent of the fourth soil property must give different simulated
            ' flows.
            Assert.NotEqual(Simulated(ws, STPropKey(3), "50.0"), Simulated(ws, STPropKey(3), "150.0"))
            Assert.Equal("150.0", form.DataGridView1.Rows(1).Cells(0).Value)

            Driver.Click(form.Button1)
            Assert.True(frmSChart.Visible)
            Assert.Equal(3, frmSChart.DataGridView1.ColumnCount)
            ' Four paths are queued in the order of the four saves below: chart picture, chart
            ' table, result table, result picture, so files(2) is the result table.
            Dim files = {TempFile(".jpg"), TempFile(".txt"), TempFile(".txt"), TempFile(".jpg")}
            For Each f In files
                d.Paths.Enqueue(f)
            Next
            Driver.Click(frmSChart.tlSave)
            Driver.Click(frmSChart.tlOPPic)
            frmSChart.Close()
            Driver.Click(form.tlOPResule)
            Driver.Click(form.tlBtnExp2Image)
            Assert.All(files, Sub(f) Assert.True(New FileInfo(f).Length > 0, f))
            Assert.Equal(3, File.ReadAllLines(files(2)).Count(Function(l) l.Trim() <> ""))
            form.Close()
            ' A chart window with no picture yet saves nothing.
            Dim empty As String = TempFile(".jpg")
            d.Paths.Enqueue(empty)
            ' A freshly made frmSensChart has drawn no picture, so saving it must leave the queued
            ' path unwritten.
            Driver.Click(New frmSensChart().tlSave)
            Assert.False(File.Exists(empty))
        End Using
    End Sub

    <Fact>
    Public Sub LandUseSensitivityScalesTheParameter()
        Dim ws As String = PreparedWorkspace()
        Using d As New Driver
            RunSensitivity(LUPropCnName(2), d).Close()
        End Using
        ' Scaling the third land-use property must also change the simulated flow.
        Assert.NotEqual(Simulated(ws, LUPropKey(2), "50.0"), Simulated(ws, LUPropKey(2), "150.0"))
    End Sub

    <Fact>
    Public Sub SavedParameterIsTheGridOfTheChosenRun()
        Dim ws As String = PreparedWorkspace()
        Dim before = Values(ws, "paraFper.asc")
        Using d As New Driver
            Dim form As frmSensity = RunSensitivity(LUPropCnName(2), d)
            form.DataGridView1.CurrentCell = form.DataGridView1.Rows(1).Cells(0)
            Driver.Click(form.tlSaveParam)
            Assert.Equal("参数修改成功", d.Messages.Last())
            form.Close()
        End Using
        ' The saved grid is the 150% run: each cell other than -9999 is 1.5 times its old value,
        ' so 0.8 becomes 1.2. Both sides round to 6 places to absorb floating-point error.
        Assert.Equal(before.Select(Function(v) Math.Round(If(v = -9999, v, v * 1.5), 6)), Values(ws, "paraFper.asc").Select(Function(v) Math.Round(v, 6)))
    End Sub

    <Fact>
    Public Sub RunsNeedAFlood()
        ChooseWorkspace(New frmMain)
        ' With Flood emptied, each of the three run buttons must give the same no-flood message
        ' once, three messages in all.
        Flood.Clear()
        Using d As New Driver
            Dim init As New frmInitParameters
            init.Show()
            Driver.Click(init.Button3)
            Dim sens As New frmSensity
            sens.Show()
            Driver.Click(sens.Button3)
            Dim simulate As New frmFloodSimulate
            simulate.Show()
            Driver.Click(simulate.Button1)
            Assert.Equal(Enumerable.Repeat("尚未导入历史洪水资料，无法进行洪水模拟...", 3), d.Messages)
            init.Close() : sens.Close() : simulate.Close()
        End Using
    End Sub
End Class
