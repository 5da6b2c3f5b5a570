' Runs a rainfall-runoff model several times for one historical flood, each time scaling a single
' soil or land-use parameter grid by a different percentage, then compares the resulting discharge
' series. Button3_Click drives the sweep: it writes a model configuration through
' ConfigFileSetting, validates it, then for each percentage resets the weights with
' InitParamFilePath, rewrites the configuration with a per-run output file name and runs CModel.
' The outputs are read back into Discharge, scored with four fit measures, and shown in the grid,
' in four bitmaps and, through ShowResult, in a separate chart form. A chosen row's ratio can then
' be written permanently into the parameter grid file by ChangeParam.
Imports VB = Microsoft.VisualBasic
Imports System.IO.File

Public Class frmSensity

    ''' <summary>
    ''' Index into Flood of the chosen flood; stays -1 until a flood exists and one is selected.
    ''' </summary>
    Private SelectedIndex As Integer = -1
    ''' <summary>
    ''' Raster keys kept in the same order as ComboBox2's items, so a combo index maps straight to a
    ''' key.
    ''' </summary>
    Private strParamKey As New List(Of String)
    Private SelParamKey As String = Nothing
    ''' <summary>
    ''' Multipliers written into the configuration as parameter weights; 1 leaves a grid unchanged,
    ''' and at most one of them differs from 1 at a time (see InitParamFilePath).
    ''' </summary>
    Private W_Zs As Single = 1
    Private W_Csat As Single = 1
    Private W_Cfc As Single = 1
    Private W_Ks As Single = 1
    Private W_b As Single = 1
    Private W_Fper As Single = 1
    Private W_Iu As Single = 1
    Private W_LAI As Single = 1
    Private W_v As Single = 1
    Private W_n As Single = 1
    Private SensityDischarge As String
    ''' <summary>
    ''' Rain interpolation code sent to the model and used in rain file names: 0 when none is
    ''' chosen, 1 to 4 for the entries ComboBox3 can offer.
    ''' </summary>
    Private nIPType As Integer = 0
    Private mHisFlood As stHistoryFlood
    Private bRunning As Boolean = False
    Private bMap1 As Bitmap  ' 位图对象
    Private bMap2 As Bitmap
    Private bMap3 As Bitmap
    Private bMap4 As Bitmap
    Private MaxYValue, MinYValue As Single
    ''' <summary>
    ''' Entry 0 is the reference series the fit measures compare against; entries 1 onward are the
    ''' runs in sweep order.
    ''' </summary>
    Private Discharge As New CTCollecton(Of CDischarge)
    Private LoopIdx As Integer  '样点次数
    Private curParam As Single
    ''' <summary>
    ''' Percentage labels formatted to one decimal place, used in output file names, grid rows,
    ''' chart axes and chart-form column headers.
    ''' </summary>
    Private Param() As String
    ''' <summary>
    ''' Largest discharge over all loaded series, used as the upper bound of the discharge chart.
    ''' </summary>
    Private MaxValue As Single
    Private DetCoff() As Single
    Private RelCoff() As Single
    Private RelErr() As Single
    Private PeakErr() As Single
    Dim WithEvents LMS As CModel
    Private Sub frmSensity_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        frmSens = Nothing
    End Sub
    ''' <summary>
    ''' Only rasters whose key contains the land-use or soil property marker are offered, and the
    ''' first of them becomes the default parameter.
    ''' </summary>
    Private Sub frmSensity_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim aRaster As CRaster
        Dim aFld As cFloodRecord
        strParamKey.Clear()
        For Each aRaster In colRaster
            If aRaster.Key.Contains("LanduseProperty") Then
                ComboBox2.Items.Add(aRaster.CRasterName)
                strParamKey.Add(aRaster.Key)
            ElseIf aRaster.Key.Contains("SoiltypeProperty") Then
                ComboBox2.Items.Add(aRaster.CRasterName)
                strParamKey.Add(aRaster.Key)
            End If
        Next
        ' ComboBox2 and strParamKey are filled together, so their indexes stay aligned.
        If strParamKey.Count > 0 Then
            ComboBox2.Text = ComboBox2.Items(0)
            SelParamKey = strParamKey(0)
        End If

        For Each aFld In Flood
            ComboBox1.Items.Add(aFld.FloodName)
        Next
        If Flood.Count > 0 Then
            ComboBox1.Text = Flood.Item(0).FloodName
            SelectedIndex = 0
            InitInterpolateType()
        End If
        ' Called with no arguments, so every weight starts at 1 and the first configuration
        ' describes an unscaled run.
        InitParamFilePath()
        ' Until a sweep starts, the configuration names the project's normal discharge output.
        SensityDischarge = simuDischarge
    End Sub
    ''' <summary>
    ''' Fills a CFilesConfig with grid paths, weights, rain files and model options taken from
    ''' globals and this form's fields, then saves it to fileConfig. It is called once before
    ''' validation and again for each run, so the file always reflects the current weights, nIPType
    ''' and SensityDischarge.
    ''' </summary>
    Private Sub ConfigFileSetting(ByVal fileConfig As String, ByVal hisFlood As stHistoryFlood)
        Dim strFloodPath As String = Nothing
        Dim i As Integer
        '****************************************************************
        ' 创建参数配置文件
        Dim filCFG As New CFilesConfig
        With filCFG
            .filename = fileConfig
            .WorkSpace = strWrkFol
            .dataSubbasin = strDataFol & "\dataSubbasin.asc"
            .paramRiverNet = strParamFol & "\paraRiverCell.asc"
            .paramRiverBottomWidth = strParamFol & "\paraBottomWidth.asc"
            .paramRiverBottomSlope = strParamFol & "\paraBottomSlope.asc"
            .paramRiverSideSlope = strParamFol & "\paraSideSlope.asc"

            .dataSoilType = strDataFol & "\dataSoiltype.asc"
            .dataLanduse = strDataFol & "\dataLanduse.asc"
            ' Index 2 to 6 of the soil and land-use name arrays are the five parameters each group
            ' supplies, matching the keys tested in InitParamFilePath.
            .grdSoil_Zs = strParamFol & "\" & STPropFName(2) & ".asc"
            .grdSoil_Csat = strParamFol & "\" & STPropFName(3) & ".asc"
            .grdSoil_Cfc = strParamFol & "\" & STPropFName(4) & ".asc"
            .grdSoil_Ks = strParamFol & "\" & STPropFName(5) & ".asc"
            .grdSoil_b = strParamFol & "\" & STPropFName(6) & ".asc"

            .grdLanduse_Fper = strParamFol & "\" & LUPropFName(2) & ".asc"
            .grdLanduse_Iu = strParamFol & "\" & LUPropFName(3) & ".asc"
            .grdLanduse_LAI = strParamFol & "\" & LUPropFName(4) & ".asc"
            .grdLanduse_v = strParamFol & "\" & LUPropFName(5) & ".asc"
            .grdLanduse_n = strParamFol & "\" & LUPropFName(6) & ".asc"
            .Weight_Zs = W_Zs.ToString()
            .Weight_Csat = W_Csat.ToString()
            .Weight_Cfc = W_Cfc.ToString
            .Weight_Ks = W_Ks.ToString
            .Weight_b = W_b.ToString
            .Weight_Fper = W_Fper.ToString
            .Weight_Iu = W_Iu.ToString
            .Weight_LAI = W_LAI.ToString
            .Weight_v = W_v.ToString
            .Weight_n = W_n.ToString
            .paramSoilWater = InitSW.ToString
            '地形参数目录
            .paramManning = strParamFol & "\paraManning.asc"
            .paramSlope = strParamFol & "\paraSlope.asc"
            .paramFlowDirection = strParamFol & "\paraFlowDirection.asc"
            .paramCellType = strParamFol & "\paraCellType.asc"

            '流量目录
            .ObsDischarge = strDataFol & "\" & hisFlood.FloodName & "\" + hisFlood.DischargeFile
            .ObsFormatOfFileName = "0#"
            '降雨目录
            .RnCountOfTimes = hisFlood.CountOfSections
            .RnTypeOfInterpolation = nIPType
            .RnNameOfFlood = hisFlood.FloodID
            .RnFormatOfFilesName = "#0#000#"
            ' Rain file prefix is the flood folder, "obsRain", the interpolation code and the
            ' flood ID padded to two digits; e.g. code 2 and flood 7 give "obsRain207", and step
            ' index 0 then becomes "obsRain207001.asc".
            strFloodPath = strDataFol & "\" & hisFlood.FloodName & "\obsRain" & nIPType & Format(hisFlood.FloodID, "0#")
            ' One rain grid per time section; the step number is 1-based and padded to three
            ' digits.
            For i = 0 To .RnCountOfTimes - 1
                .RnValues(i) = strFloodPath & Format(i + 1, "00#") & ".asc"
            Next

            .ModelUnit = ModelUnit
            .Time_Delta = Time_Delta.ToString
            .Simu_Delta = Simu_Delta.ToString()
            .Base_Flow = "5"
            .Base_Flow_Unit = " m^3/s/100km^2"
            .Accum_Num = Accum_Num
            .K = K.ToString
            .AlgoEvpor = AlgoEvp.ToString
            .AlgoSloFlow = algoGenFlow.ToString
            .AlgoConFlux = AlgoSlopFlux.ToString
            .AlgoRivConFlux = AlgoRivFlux.ToString

            .FolderOfResult = SimulationFolder
            '结果文件
            .simuDischarge = SensityDischarge
            .simuFlowDepth = simuFlowDepth
            .simuEvap = simuEvpor
            .simuInfiltration = simuInfiltration
            .simuInterFlow = simuInterFlow
            .simuLeakage = simuLeakage
            .simuVelocity = simuVelocity
            .SaveConfig()
        End With
        filCFG = Nothing
    End Sub
    ''' <summary>
    ''' Switching flood rebuilds the interpolation list, because each flood may offer different rain
    ''' products.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        SelectedIndex = ComboBox1.SelectedIndex
        InitInterpolateType()
    End Sub
    ''' <summary>
    ''' A negative index, which occurs while the list is being cleared or refilled, is ignored so
    ''' SelParamKey keeps its last value.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Dim intSelIndex As Integer = -1
        intSelIndex = ComboBox2.SelectedIndex
        If intSelIndex >= 0 Then
            SelParamKey = strParamKey(intSelIndex)
        End If
    End Sub
    ''' <summary>
    ''' Builds a grid shaped like the DEM in which every cell that is not NODATA takes Value, and
    ''' writes it to SavPath. Cells are addressed in row-major order, row times column count plus
    ''' column.
    ''' </summary>
    Private Sub CreateRaster(ByVal Value As Double, ByVal SavPath As String)
        Dim aRaster As CRaster
        Dim dat() As Double = Nothing
        aRaster = colRaster.Item("DEM").Clone()
        aRaster.Export(dat)
        Dim x, y As Integer
        For x = 0 To Gridinfo.nrows - 1
            For y = 0 To Gridinfo.ncols - 1
                If dat(x * nCols + y) = Gridinfo.NODATA_value Then
                Else
                    dat(x * nCols + y) = Value
                End If

            Next
        Next
        aRaster.Import(dat)
        aRaster.Export(SavPath)
        aRaster = Nothing
        dat = Nothing
    End Sub
    ''' <summary>
    ''' Resets all ten weights to 1, then sets only the weight whose property key equals Key. With
    ''' no key, or a key outside these ten, every weight stays 1, which is how the sweep restores
    ''' unscaled weights afterwards.
    ''' </summary>
    Private Sub InitParamFilePath(Optional ByVal Key As String = Nothing, Optional ByVal Value As Single = 1)
        W_Zs = 1
        W_Csat = 1
        W_Cfc = 1
        W_Ks = 1
        W_b = 1
        W_Fper = 1
        W_Iu = 1
        W_LAI = 1
        W_v = 1
        W_n = 1
        Select Case Key
            Case STPropKey(2) : W_Zs = Value
            Case STPropKey(3) : W_Csat = Value
            Case STPropKey(4) : W_Cfc = Value
            Case STPropKey(5) : W_Ks = Value
            Case STPropKey(6) : W_b = Value
            Case LUPropKey(2) : W_Fper = Value
            Case LUPropKey(3) : W_Iu = Value
            Case LUPropKey(4) : W_LAI = Value
            Case LUPropKey(5) : W_v = Value
            Case LUPropKey(6) : W_n = Value
        End Select
    End Sub
    ''' <summary>
    ''' Refills ComboBox3 with only the rain products the selected flood has, selects the first one
    ''' and maps it to nIPType. nIPType falls back to 0 when no flood is selected, the flood has no
    ''' interpolated rain or the list ends up empty.
    ''' </summary>
    Private Sub InitInterpolateType()
        ComboBox3.Items.Clear()
        ComboBox3.Text = Nothing
        nIPType = 0
        If SelectedIndex < 0 Then Exit Sub
        Dim strIP As String
        If Flood(SelectedIndex).IsInterpolate Then
            With Flood(SelectedIndex)
                If .IsNearestInterpolate Then ComboBox3.Items.Add("泰森多边形插值雨量")
                If .IsInverDistInterpolate Then ComboBox3.Items.Add("反距离权重插值雨量")
                If .IsKrigingInterpolate Then ComboBox3.Items.Add("克里金插值雨量")
                If .IsRadarEstimatePrecipitation Then ComboBox3.Items.Add("雷达估测雨量")
            End With
            If ComboBox3.Items.Count > 0 Then
                ComboBox3.Text = ComboBox3.Items(0)
                strIP = ComboBox3.Text
                ' Same text-to-code mapping as the ComboBox3 handler; both must change together if
                ' an entry is added.
                If strIP.Contains("泰森多边形") Then
                    nIPType = 1
                ElseIf strIP.Contains("反距离权重") Then
                    nIPType = 2
                ElseIf strIP.Contains("克里金") Then
                    nIPType = 3
                ElseIf strIP.Contains("雷达估测") Then
                    nIPType = 4
                Else
                End If
            Else
            End If
        Else
        End If
    End Sub
    ''' <summary>
    ''' Maps the chosen rain product to its code by a substring of its label; a label matching none
    ''' of them leaves nIPType unchanged.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        Dim strIP As String = ComboBox3.Text
        If strIP.Contains("泰森多边形") Then
            nIPType = 1
        ElseIf strIP.Contains("反距离权重") Then
            nIPType = 2
        ElseIf strIP.Contains("克里金") Then
            nIPType = 3
        ElseIf strIP.Contains("雷达估测") Then
            nIPType = 4
        Else
        End If
    End Sub
    ''' <summary>
    ''' Starts the sensitivity sweep for the selected flood and parameter, then scores and plots the
    ''' results. Any exception restores the idle UI and is reported in a message box.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try


            Dim FileConfig As String = strWrkFol & "\lms.config"
            Dim hisFlood As stHistoryFlood
            Dim cntTime, cntloop As Integer
            Dim D_Value As Single
            Dim maxVal As Single
            Dim interSpacing As Single
            Dim msgText As String = Nothing
            Dim startTime As Date = Now()
            '-------------------------------------
            '开始计算前的处理

            If Flood.Count <= 0 Then
                MessageBox.Show("尚未导入历史洪水资料，无法进行洪水模拟...")
                Return
            End If
            ' Loads the selected flood's record into hisFlood; the flood number passed is 1-based.
            ImportFlood(Flood(SelectedIndex).FilePath, SelectedIndex + 1, hisFlood, 0)
            Button3.Visible = False
            Button1.Visible = False
            Button1.Enabled = False
            ProgressBar1.Visible = True
            bRunning = True
            ' The timer animates the main window's progress bar and updates the status label while
            ' bRunning is True.
            Timer1.Enabled = True
            frmMain.tlProcessBar.Visible = True
            frmMain.tlProcessLabel.Text = "正在进行" & ComboBox2.Text & "敏感性分析..."

            cntloop = CInt(Val(NumericUpDown3.Value))
            If cntloop <= 0 Then MessageBox.Show("请先输入计算次数...", "分析提示..") : Return


            ' Holds one label per run; the slot at index cntloop stays unused.
            ReDim Param(cntloop)

            D_Value = Val(TextBox1.Text)
            maxVal = Val(TextBox2.Text)
            ' Percentages are spread evenly from the lower to the upper bound; e.g. 80 to 120 with
            ' 5 runs gives a step of 10 and runs at 80, 90, 100, 110 and 120. With a single run
            ' only the lower bound is used.
            If cntloop > 1 Then
                interSpacing = (maxVal - D_Value) / (cntloop - 1)
            Else
                interSpacing = 0
            End If
            ' The settings of the run about to start are written before they are checked.
            ConfigFileSetting(FileConfig, hisFlood)
            ' A positive result means validation found problems; the UI is restored and msgText is
            ' shown instead of running the sweep.
            If ConfigValidate(FileConfig, msgText) > 0 Then
                bRunning = False
                Button3.Visible = True
                Button1.Visible = True
                Button1.Enabled = True
                ProgressBar1.Visible = False
                frmMain.tlProcessBar.Visible = False
                frmMain.tlProcessLabel.Text = Nothing
                bRunning = False
                If frmErrInfo Is Nothing OrElse frmErrInfo.IsDisposed Then
                    frmErrInfo = New frmErrorInfomation()
                End If
                With frmErrInfo
                    .StartPosition = FormStartPosition.CenterScreen
                    .lblErrInfo.Text = msgText & vbCrLf
                    .ShowDialog()
                End With
            Else
                For LoopIdx = 0 To cntloop - 1
                    ' LoopIdx and curParam are fields, so Timer1_Tick can show the current run
                    ' while the loop is working.
                    curParam = D_Value + interSpacing * LoopIdx
                    Param(LoopIdx) = Format(curParam, "0.0")
                    ' The percentage becomes a multiplier, e.g. 90 becomes a weight of 0.9 for the
                    ' selected parameter and 1 for all others.
                    InitParamFilePath(SelParamKey, curParam / 100)
                    ' The output name joins the parameter key and the one-decimal label, e.g. key
                    ' followed by "90.0.txt"; the import loops below rebuild exactly this name.
                    SensityDischarge = "SensityDisCharge" & SelParamKey & Param(LoopIdx) & ".txt"

                    ConfigFileSetting(FileConfig, hisFlood)
                    LMS = New CModel
                    LMS.run(FileConfig)
                    LMS = Nothing
                Next
                ' Restores all weights to 1, so later uses of this form start unscaled.
                InitParamFilePath(SelParamKey)
                Dim aCDischarge As New CDischarge
                Discharge.Clear()
                ' The first run's output is loaded as the reference series at Discharge(0); every
                ' run, the first included, is then compared against it.
                aCDischarge.ImportDischarge(strSimulFol & "\SensityDisCharge" & SelParamKey & Param(0) & ".txt", CDischarge.eDischargeType.eObserve)
                Discharge.Add(aCDischarge)
                MaxValue = aCDischarge.MaxValue
                ' One score per run, indexed like Param.
                ReDim DetCoff(cntloop - 1)
                ReDim RelCoff(cntloop - 1)
                ReDim RelErr(cntloop - 1)
                ReDim PeakErr(cntloop - 1)

                With DataGridView1
                    .Rows.Clear()
                    ' One row a run, plus the grid's new-row line, which is on by default.
                    .RowCount = cntloop + 1
                End With
                For cntTime = 0 To cntloop - 1
                    aCDischarge = New CDischarge
                    aCDischarge.ImportDischarge(strSimulFol & "\SensityDisCharge" & SelParamKey & Param(cntTime) & ".txt", CDischarge.eDischargeType.eSimulation)
                    Discharge.Add(aCDischarge)
                    ' maxVal is reused here as this run's peak discharge, shown in column 1, while
                    ' MaxValue keeps the peak over all series for the discharge chart.
                    maxVal = aCDischarge.MaxValue
                    MaxValue = Math.Max(maxVal, MaxValue)
                    ' Four fit scores of this run against the reference series; each is shown in
                    ' the grid as a percentage with one decimal place.
                    DetCoff(cntTime) = DetermCoff(Discharge(0).Discharge, aCDischarge.Discharge)
                    RelCoff(cntTime) = RelaCoff(Discharge(0).Discharge, aCDischarge.Discharge)
                    RelErr(cntTime) = RelaError(Discharge(0).Discharge, aCDischarge.Discharge)
                    PeakErr(cntTime) = PeakRErr(Discharge(0).Discharge, aCDischarge.Discharge)
                    With DataGridView1
                        .Rows(cntTime).Cells(0).Value = Param(cntTime)
                        .Rows(cntTime).Cells(1).Value = Format(maxVal, "0.0")
                        .Rows(cntTime).Cells(2).Value = Format(DetCoff(cntTime), "0.0") & "%"
                        .Rows(cntTime).Cells(3).Value = Format(RelCoff(cntTime), "0.0") & "%"
                        .Rows(cntTime).Cells(4).Value = Format(RelErr(cntTime), "0.0") & "%"
                        .Rows(cntTime).Cells(5).Value = Format(PeakErr(cntTime), "0.0") & "%"

                    End With

                Next

                ' The four score charts share the same layout: y from the series minimum up to
                ' 100, x labelled with Param, drawn into a field bitmap that the Paint handlers
                ' redraw later.
                Dim mychart As CChart
                ShowResult()
                mychart = New CChart
                With mychart
                    .YUnit.Text = " "
                    .pWidth = PictureBox1.Width
                    .pHeight = PictureBox1.Height
                    .Maximum = 100
                    .Minimum = .Mins(DetCoff)
                    .XLabel.Text = Param
                    .DrawCoordinate2(bMap1, cntloop)
                    .DrawDataLine2(bMap1, DetCoff, 1)

                End With
                ' Draws the finished bitmap at once; the matching Paint handler repaints it
                ' whenever the box is invalidated.
                Using gr As Graphics = PictureBox1.CreateGraphics
                    gr.DrawImage(bMap1, 0, 0)
                End Using


                mychart = New CChart
                With mychart
                    .YUnit.Text = " "
                    .pWidth = PictureBox2.Width
                    .pHeight = PictureBox2.Height
                    .Maximum = 100
                    .Minimum = .Mins(RelCoff)
                    .XLabel.Text = Param
                    .DrawCoordinate2(bMap2, cntloop)
                    .DrawDataLine2(bMap2, RelCoff, 1)

                End With
                Using gr As Graphics = PictureBox2.CreateGraphics
                    gr.DrawImage(bMap2, 0, 0)
                End Using

                mychart = New CChart
                With mychart
                    .YUnit.Text = " "
                    .pWidth = PictureBox3.Width
                    .pHeight = PictureBox3.Height
                    .Maximum = 100
                    .Minimum = .Mins(RelErr)
                    .XLabel.Text = Param
                    .DrawCoordinate2(bMap3, cntloop)
                    .DrawDataLine2(bMap3, RelErr, 1)
                End With
                Using gr As Graphics = PictureBox3.CreateGraphics
                    gr.DrawImage(bMap3, 0, 0)
                End Using

                mychart = New CChart
                With mychart
                    .YUnit.Text = " "
                    .pWidth = PictureBox4.Width
                    .pHeight = PictureBox4.Height
                    .Maximum = 100
                    .Minimum = .Mins(PeakErr)
                    .XLabel.Text = Param
                    .DrawCoordinate2(bMap4, cntloop)
                    .DrawDataLine2(bMap4, PeakErr, 1)

                End With
                Using gr As Graphics = PictureBox4.CreateGraphics
                    gr.DrawImage(bMap4, 0, 0)
                End Using
                ' The summary shows start and end times and the elapsed seconds, then the result
                ' folder.
                msgText = "初始含水量分析计算结束" & vbCrLf & "本次计算时间从" & vbCrLf & startTime & "～" & Now() & vbCrLf & _
                         "共耗时：" & vbCrLf & DateDiff(DateInterval.Second, startTime, Now()) & " s" & vbCrLf & _
                         "---------------------------------------" & vbCrLf & _
                         "---------------------------------------" & vbCrLf & _
                         "计算结束，文件已保存于：" & vbCrLf & strSimulFol & vbCrLf & "---------------------------------------" & vbCrLf
                ' Restores the idle UI; bRunning False also makes the next timer tick stop the
                ' timer and reset the main progress bar.
                bRunning = False
                Button3.Visible = True
                Button1.Visible = True
                Button1.Enabled = True
                ProgressBar1.Visible = False
                frmMain.tlProcessBar.Visible = False
                If frmErrInfo Is Nothing OrElse frmErrInfo.IsDisposed Then
                    frmErrInfo = New frmErrorInfomation()
                End If
                With frmErrInfo
                    .StartPosition = FormStartPosition.CenterScreen
                    .lblErrInfo.Text = msgText & vbCrLf
                    .ShowDialog()
                End With
            End If
            frmMain.tlProcessLabel.Text = ""
        Catch ex As Exception
            bRunning = False
            Button3.Visible = True
            Button1.Visible = True
            Button1.Enabled = True
            ProgressBar1.Visible = False
            frmMain.tlProcessBar.Visible = False
            frmMain.tlProcessLabel.Text = Nothing
            MessageBox.Show(ex.Message, "敏感分析提示")
            frmMain.tlProcessLabel.Text = ""
        End Try
    End Sub
    ''' <summary>
    ''' Each model run raises start, progress and end events; these drive this form's own progress
    ''' bar for the current run only.
    ''' </summary>
    Private Sub LMS_EndRun(ByVal sender As Object, ByVal e As System.EventArgs) Handles LMS.EndRun
        ProgressBar1.Value = 0
        Label2.Visible = False
    End Sub
    Private Sub LMS_Running(ByVal sender As Object, ByVal e As ZENTALIX.LMS.CModel.RunningEventArgs) Handles LMS.Running
        ' Progress rate is a fraction, scaled to the 0 to 100 range set in LMS_StartRun.
        ProgressBar1.Value = Int(e.Rate * 100)
    End Sub
    Private Sub LMS_StartRun(ByVal sender As Object, ByVal e As ZENTALIX.LMS.CModel.StartRunEventArgs) Handles LMS.StartRun
        ProgressBar1.Maximum = 100
        ProgressBar1.Minimum = 0
        ProgressBar1.Value = 0
        Label2.Visible = True
    End Sub
    ''' <summary>
    ''' While running, the main progress bar steps by 20 per tick and starts again at 0 once it
    ''' reaches 100, so it loops rather than measuring real progress. When running stops the timer
    ''' disables itself and calls MemReduce.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If bRunning Then
            If frmMain.tlProcessBar.Value < 100 Then
                frmMain.tlProcessBar.Value += 20
                Label2.Text = ComboBox2.Text & " 参数调整比例：" & Format(curParam, "0.0") & "% (" & LoopIdx + 1 & ")"
            Else
                frmMain.tlProcessBar.Value = 0
            End If
        Else
            frmMain.tlProcessBar.Value = 0
            Timer1.Enabled = False
            MemReduce()

        End If
    End Sub
    ''' <summary>
    ''' Bitmaps are Nothing until the first sweep has drawn them, so there is nothing to paint
    ''' before that.
    ''' </summary>
    Private Sub PictureBox2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint
        If bMap2 Is Nothing Then Exit Sub
        e.Graphics.DrawImage(bMap2, 0, 0)
    End Sub
    Private Sub PictureBox3_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox3.Paint
        If bMap3 Is Nothing Then Exit Sub
        e.Graphics.DrawImage(bMap3, 0, 0)
    End Sub
    Private Sub PictureBox4_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox4.Paint
        If bMap4 Is Nothing Then Exit Sub
        e.Graphics.DrawImage(bMap4, 0, 0)
    End Sub
    Private Sub PictureBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        If bMap1 Is Nothing Then Exit Sub
        e.Graphics.DrawImage(bMap1, 0, 0)
    End Sub
    ''' <summary>
    ''' Each of the four save buttons writes one score chart bitmap as a JPEG.
    ''' </summary>
    Private Sub tlBtnExp2Image_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlBtnExp2Image.Click
        Dim OutPath As String = Nothing
        With SaveFileDialog1
            .Filter = "JPEG(*.jpg)|*.jpg"
            .FilterIndex = 1
            .Title = "保存图片"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                OutPath = .FileName
                bMap1.Save(OutPath, Imaging.ImageFormat.Jpeg)
            End If
        End With
    End Sub
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Dim OutPath As String = Nothing
        With SaveFileDialog1
            .Filter = "JPEG(*.jpg)|*.jpg"
            .FilterIndex = 1
            .Title = "保存图片"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                OutPath = .FileName
                bMap2.Save(OutPath, Imaging.ImageFormat.Jpeg)
            End If
        End With
    End Sub
    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Dim OutPath As String = Nothing
        With SaveFileDialog1
            .Filter = "JPEG(*.jpg)|*.jpg"
            .FilterIndex = 1
            .Title = "保存图片"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                OutPath = .FileName
                bMap3.Save(OutPath, Imaging.ImageFormat.Jpeg)
            End If
        End With
    End Sub
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        Dim OutPath As String = Nothing
        With SaveFileDialog1
            .Filter = "JPEG(*.jpg)|*.jpg"
            .FilterIndex = 1
            .Title = "保存图片"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                OutPath = .FileName
                bMap4.Save(OutPath, Imaging.ImageFormat.Jpeg)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Writes the grid as tab-separated text: the column headers, then one line per row, each field
    ''' followed by a tab. Enumerating Rows includes the grid's new-row line when it is present.
    ''' </summary>
    Private Sub tlOPResule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlOPResule.Click
        Dim OutPath As String = Nothing
        With SaveFileDialog1
            .Filter = "文本文件(*.txt)|*.txt|所有文件|*.*"
            .FilterIndex = 1
            .Title = "保存结果"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                OutPath = .FileName
                Using OutFile As New IO.StreamWriter(OutPath)
                    With DataGridView1
                        OutFile.WriteLine(.Columns.Item(0).HeaderText & vbTab & .Columns.Item(1).HeaderText & vbTab & _
                                          .Columns.Item(2).HeaderText & vbTab & .Columns.Item(3).HeaderText & vbTab & _
                                          .Columns.Item(4).HeaderText & vbTab & .Columns.Item(5).HeaderText & vbTab)
                        Dim drw As DataGridViewRow
                        For Each drw In .Rows
                            OutFile.WriteLine(drw.Cells.Item(0).Value & vbTab & drw.Cells.Item(1).Value & vbTab _
                                              & drw.Cells.Item(2).Value & vbTab & drw.Cells.Item(3).Value & vbTab & _
                                              drw.Cells.Item(4).Value & vbTab & drw.Cells.Item(5).Value & vbTab)

                        Next
                    End With
                    OutFile.Close()
                    OutFile.Dispose()
                End Using

            End If
        End With
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ShowResult()
    End Sub
    ''' <summary>
    ''' Draws every series in Discharge on the chart form and fills its grid with one column per
    ''' series and one row per time section. The section count comes from the reference series, so
    ''' all series are indexed up to that length.
    ''' </summary>
    Private Sub ShowResult()
        If Discharge.Count <= 0 Then Exit Sub
        Dim myChart As New CChart
        Dim CountOfTime As Integer
        Dim TimeTemp As Integer
        Dim ParTemp As Integer
        Dim i As CDischarge
        CountOfTime = Discharge(0).CountofSections
        ' The chart form is shared; it is created again only if it has never existed or has been
        ' closed.
        If frmSChart Is Nothing OrElse frmSChart.IsDisposed Then
            frmSChart = New frmSensChart()
        End If
        With myChart
            .pWidth = frmSChart.picChart.Width
            .pHeight = frmSChart.picChart.Height
            .Maximum = MaxValue
            .DrawCoordinate2(frmSChart.BMAP, CountOfTime)
            ' Each series passes its list position, so the reference is drawn as series 0 and run
            ' n as series n.
            For Each i In Discharge
                .DrawDataLine2(frmSChart.BMAP, i.Discharge, Discharge.ListIndex(i))
            Next
        End With
        Using gr As Graphics = frmSChart.picChart.CreateGraphics
            gr.DrawImage(frmSChart.BMAP, 0, 0)
        End Using
        With frmSChart.DataGridView1
            .Rows.Clear()
            ' One row per time section, plus the grid's new-row line.
            .RowCount = CountOfTime + 1
            .ColumnCount = Discharge.Count
            For TimeTemp = 0 To Discharge.Count - 1
                If TimeTemp = 0 Then
                    .Columns(TimeTemp).HeaderText = "观测流量"
                Else
                    ' Column n holds run n-1, so its header is that run's percentage label.
                    .Columns(TimeTemp).HeaderText = Param(TimeTemp - 1) & "%"
                End If
            Next
            For TimeTemp = 0 To CountOfTime - 1
                For ParTemp = 0 To Discharge.Count - 1
                    .Rows(TimeTemp).Cells(ParTemp).Value = Format(Discharge(ParTemp).Discharge(TimeTemp), "0.0")

                Next
            Next
        End With


        ' The chart form's left edge is placed at this form's left edge, and it is kept above
        ' other windows.
        With frmSChart
            .StartPosition = FormStartPosition.Manual
            .Left = Me.Left + 0
        End With
        frmSChart.TopMost = True
        frmSChart.Show()
        myChart = Nothing
    End Sub
    ''' <summary>
    ''' Scales the selected parameter grid in memory by selectValue percent and writes it over that
    ''' parameter's grid file. The file name comes from the land-use name table first, then the soil
    ''' table, searching from index 2 as ConfigFileSetting does.
    ''' </summary>
    Private Sub ChangeParam(ByVal selectValue As Single)
        Dim dat() As Double = Nothing
        Dim i, j As Integer
        Dim FilPath As String = Nothing

        ' Export fills dat with the grid's cells, read here in row-major order.
        colRaster.Item(SelParamKey).Export(dat)
        For i = 0 To Gridinfo.nrows - 1
            For j = 0 To Gridinfo.ncols - 1
                If dat(i * Gridinfo.ncols + j) = Gridinfo.NODATA_value Then
                Else
                    ' Valid cells are scaled by the ratio, as that row's run scaled them (selectValue
                    ' / 100). NODATA cells are skipped so the mask is kept.
                    dat(i * Gridinfo.ncols + j) = dat(i * Gridinfo.ncols + j) * selectValue / 100

                End If
            Next
        Next
        ' The in-memory raster in colRaster is updated as well, so later runs in this session see
        ' the scaled values.
        colRaster.Item(SelParamKey).Import(dat)
        Dim k As Integer
        For k = 2 To UBound(LUPropKey)
            If SelParamKey = LUPropKey(k) Then
                FilPath = strParamFol & "\" & LUPropFName(k) & FASC
                Exit For
            End If
        Next
        ' A For loop that ends without Exit For leaves k one past the upper bound, e.g. 7 for an
        ' upper bound of 6, which marks the key as not found in this table.
        If k > UBound(LUPropKey) Then
            For k = 2 To UBound(STPropKey)
                If SelParamKey = STPropKey(k) Then
                    FilPath = strParamFol & "\" & STPropFName(k) & FASC
                    Exit For
                End If
            Next
            If k > UBound(STPropKey) Then FilPath = Nothing
        End If
        If FilPath Is Nothing Then
            MessageBox.Show("该参数不存在，保存失败")
        Else
            colRaster.Item(SelParamKey).Export(FilPath)
            dat = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Asks for confirmation, then reads the percentage label from the current row's first cell;
    ''' e.g. "90.0" becomes 90, which ChangeParam applies as a factor of 0.9.
    ''' </summary>
    Private Sub tlSaveParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlSaveParam.Click
        Dim selectValue As Single = 0
        If MessageBox.Show("该操作将替换原有参数文件，是否继续...", "保存参数提示", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            If DataGridView1.CurrentRow Is Nothing Then Exit Sub
            selectValue = Val(DataGridView1.CurrentRow.Cells(0).Value)
            ChangeParam(selectValue)
            MessageBox.Show("参数修改成功")
        End If
    End Sub
    ''' <summary>
    ''' Rejects a negative lower bound with a message. Otherwise, when the upper bound is not above
    ''' it, the upper bound becomes the lower bound plus 0.1, e.g. 80 gives 80.1, since VB adds a
    ''' numeric string and a number arithmetically.
    ''' </summary>
    Private Sub TextBox1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        Dim a As Single = Val(TextBox1.Text)
        If a < 0 Then
            MessageBox.Show(Label3.Text & "所输入的值必须大于0，小于100，请重新输入")
        Else
            If Val(TextBox2.Text) <= Val(TextBox1.Text) Then
                Me.TextBox2.Text = TextBox1.Text + 0.1
            End If
        End If
    End Sub
    ''' <summary>
    ''' Only warns when the upper bound is not above the lower bound or exceeds 100; the text itself
    ''' is left as entered.
    ''' </summary>
    Private Sub TextBox2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.LostFocus
        Dim a As Single = Val(TextBox2.Text)
        If a <= Val(TextBox1.Text) Or a > 100 Then
            MessageBox.Show(Label3.Text & "所输入的值必须大于" & Val(TextBox1.Text) & "并且小于100，请重新输入")
        Else
        End If
    End Sub
    ''' <summary>
    ''' Keeps the run count at 1 or more, so the sweep always has at least one run.
    ''' </summary>
    Private Sub NumericUpDown3_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown3.ValueChanged
        If NumericUpDown3.Value < 1 Then
            MessageBox.Show("循环次数必须大于或等于1")
            NumericUpDown3.Value = 1
        End If
    End Sub
End Class
