' Runs a sensitivity sweep of the model's initial soil water value over one imported historical
' flood, then compares each run with the observed discharge. Button3_Click reads a range and a run
' count and writes a config file through ConfigFileSetting. It validates that config, runs CModel
' once per value, reads every result file back, computes four fit statistics per run, fills the
' grid and draws five charts into bitmaps that the Paint handlers repaint. SelectedIndex and
' nIPType come from the two combo boxes, and Timer1 reads CurSoilWater and LoopIdx to report
' progress. Right-clicking a chart stores its bitmap for cmnuSavePic, and tlSetParams and tlResult
' work from the grid and the Discharge list that the run leaves behind.
Imports System.IO
Imports System.Drawing.Imaging
Public Class frmInitParameters

    ''' <summary>
    ''' Index into Flood of the chosen flood; -1 until Load or the combo sets it, and
    ''' InitInterpolateType exits early while it is negative.
    ''' </summary>
    Dim SelectedIndex As Integer = -1
    Dim HisFlood As stHistoryFlood
    ''''''''''''''''''''''''''''''''''''''
    ''为了实现退出程序
    Dim bRunning As Boolean = False
    ''''''''''''''''''''''''''''''''''''''
    ''参数定义''''''''''''''''''''
    Dim bMap As Bitmap
    ''' <summary>
    ''' Charts of DetCoff, RelCoff, RelErr and PeakErr, in that order; bMap holds the hydrograph
    ''' chart. All are drawn in Button3_Click and repainted by the PictureBox Paint handlers.
    ''' </summary>
    Dim bMap1 As Bitmap
    Dim bMap2 As Bitmap
    Dim bMap3 As Bitmap
    Dim bMap4 As Bitmap
    ''' <summary>
    ''' Refers to whichever chart bitmap was last right-clicked; cmnuSavePic saves that one.
    ''' </summary>
    Dim SaveMap As Bitmap
    Dim MaxYValue As Single
    Dim MinYValue As Single
    ''' <summary>
    ''' After a run, item 0 is the observed series and items 1..n are the simulated series, in run
    ''' order.
    ''' </summary>
    Dim Discharge As CTCollecton(Of CDischarge) = New CTCollecton(Of CDischarge)
    ''' <summary>
    ''' Kept as a field rather than a local so Timer1_Tick can show which run is in progress.
    ''' </summary>
    Dim LoopIdx As Int32
    ''' <summary>
    ''' DetCoff, RelCoff, RelErr and PeakErr each hold one entry per run and are resized to nLoop
    ''' entries in Button3_Click.
    ''' </summary>
    Dim DetCoff() As Single
    Dim RelCoff() As Single
    Dim RelErr() As Single
    Dim PeakErr() As Single

    ''' <summary>
    ''' 0 means no interpolated rainfall source is chosen; 1 to 4 are set from the ComboBox1 text.
    ''' The value goes into both the config and the rainfall file names.
    ''' </summary>
    Dim nIPType As Integer = 0
    ''' <summary>
    ''' The value for the current run; ConfigFileSetting writes it as paramSoilWater and also uses
    ''' it, formatted "0.0", in the result file name.
    ''' </summary>
    Private CurSoilWater As Single
    ''' <summary>
    ''' Declared WithEvents so that each new CModel assigned here raises StartRun, Running and
    ''' EndRun into the handlers below.
    ''' </summary>
    Private WithEvents LMS As CModel
    '''''''''''''''''''''''''''''''''''''''
    Private Sub btnGetLanduse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetLanduse.Click
        ' Reuses the shared import form and creates a new one only when none exists or the old one
        ' was closed.
        If frmImpPro Is Nothing OrElse frmImpPro.IsDisposed Then
            frmImpPro = New frmImpProperty
        End If
        With frmImpPro
            .StartPosition = FormStartPosition.Manual
            .Left = Me.Left + 0
            .Top = Me.Top + GroupBox1.Top + 20
            ' A return of -1 from SetControl stops here, before the dialog is shown.
            If .SetControl(frmImpProperty.eImportDataType.eLanduse) = -1 Then
                Exit Sub
            End If
            .ShowDialog()
        End With
    End Sub

    Private Sub btnGetSoilType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetSoilType.Click
        ' Same pattern as the land use button, but opens the dialog for soil type data.
        If frmImpPro Is Nothing OrElse frmImpPro.IsDisposed Then
            frmImpPro = New frmImpProperty
        End If
        With frmImpPro
            .StartPosition = FormStartPosition.Manual
            .Left = Me.Left + 0
            .Top = Me.Top + GroupBox1.Top + 20
            If .SetControl(frmImpProperty.eImportDataType.eSoilType) = -1 Then
                Exit Sub
            End If
            .ShowDialog()
        End With
    End Sub

    Private Sub frmInitParameters_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clears the shared reference so the next open creates a new form instead of touching a
        ' disposed one.
        frmInitParam = Nothing
    End Sub
    ''' <summary>
    ''' Adds names in Flood order, so a ComboBox3 index equals a Flood index; SelectedIndex depends
    ''' on this.
    ''' </summary>
    Private Sub PutFloodIntoCombobox()
        Dim i As Integer
        Dim j As Integer = 0
        i = 0
        j = Flood.Count
        If j > 0 Then
            For i = 0 To j - 1
                ComboBox3.Items.Add(Flood(i).FloodName)
            Next
            ComboBox3.Text = Flood(0).FloodName
        End If
    End Sub

    Private Sub SetInitParam()
        ' InitInterpolateType clears ComboBox1, so this item stays only while no flood is loaded.
        ComboBox1.Items.Add("初始蓄水量")
    End Sub

    ''' <summary>
    ''' Runs the whole sweep: validate, run the model once per value, read the results, compute
    ''' statistics, fill the grid and draw the charts. The UI is locked while it runs and restored
    ''' on every exit path.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim FileConfig As String
        Dim content As String = Nothing '错误信息变量
        Dim strOpResult As String() = Nothing
        Dim WithInitValue As Single
        Dim WithFinValue As Single
        Dim WithIncre As Single
        Dim nLoop As Int32
        Dim startTime As DateTime
        Dim hisFlood As New stHistoryFlood

        Try
            FileConfig = strWrkFol & "\lms.config"

            ' The run count; values of zero or below are raised to 1 further down.
            nLoop = Val(NumericUpDown1.Value)
            startTime = Now()
            ' This check must come before Flood(SelectedIndex) is used.
            If Flood.Count <= 0 Then
                MessageBox.Show("尚未导入历史洪水资料，无法进行洪水模拟...")
                Exit Sub
            End If
            ' Passes the selected flood's file path and its 1-based number; hisFlood then supplies
            ' the flood name, discharge file, section count and ID to the config.
            ImportFlood(Flood(SelectedIndex).FilePath, SelectedIndex + 1, hisFlood, 0)
            Button3.Visible = False
            ProgressBar1.Visible = True
            ' Timer1_Tick keeps animating the main progress bar while bRunning is true and stops
            ' itself once it is false.
            bRunning = True
            ''设置进度条
            Timer1.Enabled = True
            ''''''''''''''''''''
            frmMain.tlProcessBar.Visible = True
            frmMain.tlProcessLabel.Text = "正在进行初始含水量敏感性分析..."
            ''''''''''''''''''''''''
            If nLoop <= 0 Then
                nLoop = 1
            End If
            ' The settings of the first run are written before they are checked.
            CurSoilWater = Val(TextBox1.Text)
            ConfigFileSetting(FileConfig, hisFlood)
            ' A positive result means content holds error text; the UI is restored and the errors
            ' are shown without running the model.
            If ConfigValidate(FileConfig, content) > 0 Then
                bRunning = False
                Button3.Visible = True
                ProgressBar1.Visible = False
                frmMain.tlProcessBar.Visible = False
                frmMain.tlProcessLabel.Text = Nothing
                ''''''''''''''''''''''''''''''
                If frmErrInfo Is Nothing OrElse frmErrInfo.IsDisposed Then
                    frmErrInfo = New frmErrorInfomation
                End If
                With frmErrInfo
                    .StartPosition = FormStartPosition.CenterScreen
                    .lblErrInfo.Text = content & vbCrLf
                    .ShowDialog()
                End With
                Exit Sub
            End If
            ' Gives nLoop + 1 slots, of which the loop fills 0 to nLoop - 1; the strings serve as
            ' grid labels, chart X labels and result file suffixes.
            ReDim strOpResult(nLoop)
            WithInitValue = Val(TextBox1.Text)
            WithFinValue = Val(TextBox2.Text)
            If nLoop > 1 Then
                ' Even steps from the initial to the final value, for example 20 to 40 with 5 runs
                ' gives 5, so the runs are 20, 25, 30, 35 and 40. One run uses only the initial
                ' value.
                WithIncre = (WithFinValue - WithInitValue) / (nLoop - 1)
            Else
                WithIncre = 0
            End If
            For LoopIdx = 0 To nLoop - 1
                CurSoilWater = WithInitValue + WithIncre * LoopIdx
                ' The same "0.0" format is used for simuDischarge in ConfigFileSetting, so the
                ' files read later are found; for example, 25 becomes "25.0".
                strOpResult(LoopIdx) = Format(CurSoilWater, "0.0")
                ' The config is rewritten before every run so each run gets its own soil water
                ' value and result file name.
                ConfigFileSetting(FileConfig, hisFlood)
                ' A fresh model for each run; assigning it to the WithEvents field attaches the
                ' progress handlers.
                LMS = New CModel
                LMS.run(FileConfig)
                LMS = Nothing
            Next
            ''''''''''''''''''''''''''''''''''''''
            Dim disQ As CDischarge
            Dim maxObsq As Single
            Dim maxSimq As Single
            Dim i As Integer = 0
            '''''''''''''''''
            disQ = New CDischarge
            Discharge.Clear()
            ' The first run's result file is read as the observed type; it becomes item 0, the
            ' reference series for every statistic.
            disQ.ImportDischarge(strSimulFol & "\" & simuDischarge & strOpResult(0) & ".txt", CDischarge.eDischargeType.eObserve)
            Discharge.Add(disQ)
            ' Starts from the observed peak and grows to the largest peak of all series, which
            ' becomes the shared Y maximum of the hydrograph.
            maxObsq = disQ.MaxValue
            ReDim DetCoff(nLoop - 1)
            ReDim RelCoff(nLoop - 1)
            ReDim RelErr(nLoop - 1)
            ReDim PeakErr(nLoop - 1)
            With DataGridView1
                .Rows.Clear()
                ' One row a run, plus the grid's new-row line, which is on by default.
                .RowCount = nLoop + 1
            End With
            For i = 0 To nLoop - 1
                disQ = New CDischarge
                disQ.ImportDischarge(strSimulFol & "\" & simuDischarge & strOpResult(i) & ".txt", CDischarge.eDischargeType.eSimulation)
                Discharge.Add(disQ)
                maxSimq = disQ.MaxValue
                maxObsq = Math.Max(maxSimq, maxObsq)
                ' Each statistic compares the observed series in Discharge(0) with this run's
                ' simulated series.
                DetCoff(i) = DetermCoff(Discharge(0).Discharge, disQ.Discharge)
                RelCoff(i) = RelaCoff(Discharge(0).Discharge, disQ.Discharge)
                RelErr(i) = RelaError(Discharge(0).Discharge, disQ.Discharge)
                PeakErr(i) = PeakRErr(Discharge(0).Discharge, disQ.Discharge)
                ''
                With DataGridView1
                    ' The trailing "%" on column 0 is stripped again by tlSetParams_Click.
                    .Rows(i).Cells(0).Value = strOpResult(i) & "%"
                    .Rows(i).Cells(1).Value = Format(maxSimq, "0.0")
                    .Rows(i).Cells(2).Value = Format(DetCoff(i), "0.0") & "%"
                    .Rows(i).Cells(3).Value = Format(RelCoff(i), "0.0") & "%"
                    .Rows(i).Cells(4).Value = Format(RelErr(i), "0.0") & "%"
                    .Rows(i).Cells(5).Value = Format(PeakErr(i), "0.0") & "%"
                End With
            Next
            GroupBox3.Visible = True
            ''
            Dim chart As CChart
            chart = New CChart
            With chart
                .pWidth = PictureBox1.Width
                .pHeight = PictureBox1.Height
                .Maximum = maxObsq
                ' disQ is the last simulated series at this point, and its section count sets the
                ' X axis.
                .DrawCoordinate(bMap, disQ.CountofSections)
                For Each disQ In Discharge
                    ' Every series, observed first, is drawn onto the same bitmap, together with
                    ' its position in Discharge.
                    .DrawDataLine(bMap, disQ.Discharge, Discharge.ListIndex(disQ))
                Next
            End With
            ' Draws at once onto the control; later repaints come from bMap through
            ' PictureBox1_Paint.
            Using gr As Graphics = PictureBox1.CreateGraphics
                gr.DrawImage(bMap, 0, 0)
            End Using
            chart = New CChart
            With chart
                .YUnit.Text = " "
                .pWidth = PictureBox2.Width
                .pHeight = PictureBox2.Height
                ' The Y range is taken from the smallest and largest statistic values, so the
                ' chart fits this sweep only.
                .Maximum = .Maxs(DetCoff)
                .Minimum = .Mins(DetCoff)
                ' The X axis is labelled with the soil water value of each run.
                .XLabel.Text = strOpResult
                .DrawCoordinate2(bMap1, nLoop)
                .DrawDataLine2(bMap1, DetCoff, 1)
            End With
            Using gr As Graphics = PictureBox2.CreateGraphics
                gr.DrawImage(bMap1, 0, 0)
            End Using

            ''
            ''
            chart = New CChart
            With chart
                .YUnit.Text = " "
                .pWidth = PictureBox3.Width
                .pHeight = PictureBox3.Height
                ' Same layout as the previous chart, built from RelCoff.
                .Maximum = .Maxs(RelCoff)
                .Minimum = .Mins(RelCoff)

                .XLabel.Text = strOpResult
                .DrawCoordinate2(bMap2, nLoop)
                .DrawDataLine2(bMap2, RelCoff, 1)

            End With
            Using gr As Graphics = PictureBox3.CreateGraphics
                gr.DrawImage(bMap2, 0, 0)
            End Using
            ''''
            chart = New CChart
            With chart
                .YUnit.Text = " "
                .pWidth = PictureBox4.Width
                .pHeight = PictureBox4.Height
                ' Same layout, built from RelErr.
                .Maximum = .Maxs(RelErr)
                .Minimum = .Mins(RelErr)

                .XLabel.Text = strOpResult
                .DrawCoordinate2(bMap3, nLoop)
                .DrawDataLine2(bMap3, RelErr, 1)

            End With
            Using gr As Graphics = PictureBox4.CreateGraphics
                gr.DrawImage(bMap3, 0, 0)
            End Using

            chart = New CChart
            With chart
                .YUnit.Text = " "
                .pWidth = PictureBox5.Width
                .pHeight = PictureBox5.Height
                ' Same layout, built from PeakErr.
                .Maximum = .Maxs(PeakErr)
                .Minimum = .Mins(PeakErr)

                .XLabel.Text = strOpResult
                .DrawCoordinate2(bMap4, nLoop)
                .DrawDataLine2(bMap4, PeakErr, 1)

            End With
            Using gr As Graphics = PictureBox5.CreateGraphics
                gr.DrawImage(bMap4, 0, 0)
            End Using
            ' Clearing bRunning lets Timer1 reset the main bar and stop itself on its next tick.
            bRunning = False
            Label2.Visible = False
            Button3.Visible = True
            ProgressBar1.Visible = False
            frmMain.tlProcessBar.Visible = False
            frmMain.tlProcessLabel.Text = Nothing
            ' A summary with start and end times and the elapsed seconds from DateDiff, plus the
            ' result folder.
            content = "初始含水量分析计算结束" & vbCrLf & _
                        "本次计算时间从" & vbCrLf & startTime & "～" & Now & vbCrLf & "共耗时：" & vbCrLf & DateDiff(DateInterval.Second, startTime, Now()) & " s" & _
                        vbCrLf & "---------------------------------------" & vbCrLf & _
                        "---------------------------------------" & vbCrLf & _
                        "计算结束，文件已保存于：" & vbCrLf & strSimulFol & vbCrLf & _
                        "---------------------------------------" & vbCrLf
            If frmErrInfo Is Nothing OrElse frmErrInfo.IsDisposed Then
                frmErrInfo = New frmErrorInfomation
            End If
            With frmErrInfo
                .StartPosition = FormStartPosition.CenterScreen
                .lblErrInfo.Text = content & vbCrLf
                .ShowDialog()
            End With
        Catch ex As Exception
            ' Any exception restores the same UI state as a normal finish, so the button comes
            ' back.
            bRunning = False
            Label2.Visible = False
            Button3.Visible = True
            ProgressBar1.Visible = False
            frmMain.tlProcessBar.Visible = False
            frmMain.tlProcessLabel.Text = Nothing

            MessageBox.Show(ex.Message, "初始含水量敏感分析提示")
        End Try


    End Sub

    ''' <summary>
    ''' Selects the first flood so that SelectedIndex is valid and ComboBox1 lists that flood's
    ''' rainfall sources.
    ''' </summary>
    Private Sub frmInitParameters_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call SetInitParam()
        Call PutFloodIntoCombobox()
        If Flood.Count > 0 Then
            ComboBox3.Text = Flood(0).FloodName
            SelectedIndex = 0
            Call InitInterpolateType()
        End If
    End Sub
    ''' <summary>
    ''' A negative value only gives a warning and leaves the text as it is. Otherwise TextBox2 is
    ''' raised when it is below TextBox1; for example, 30 and 20 makes TextBox2 30.1.
    ''' </summary>
    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        Dim TextValue As Single
        TextValue = Val(TextBox1.Text)
        If TextValue < 0 Then
            MessageBox.Show(Label3.Text & "所输入的值必须大于0，小于100，请重新输入")
            Exit Sub
        End If
        If Val(TextBox2.Text) < Val(TextBox1.Text) Then
            TextBox2.Text = Val(TextBox1.Text) + 0.1
        End If
    End Sub

    ''' <summary>
    ''' Warns when the final value is below the initial value or above 100, but does not change the
    ''' text.
    ''' </summary>
    Private Sub TextBox2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.LostFocus
        Dim TextValue As Single
        TextValue = Val(TextBox2.Text)
        If TextValue < Val(TextBox1.Text) Or TextValue > 100 Then
            MessageBox.Show(Label3.Text & "所输入的值必须大于" & Val(TextBox1.Text) & "并且小于100，请重新输入")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Both properties return Val of the raw text, so text that is not numeric gives 0.
    ''' </summary>
    Public ReadOnly Property TextValue1() As Single
        Get
            Return Val(TextBox1.Text)
        End Get
    End Property

    Public ReadOnly Property TextValue2() As Single
        Get
            Return Val(TextBox2.Text)
        End Get
    End Property
    ''' <summary>
    ''' Fills a CFilesConfig with input grid paths, flood rainfall files, model settings and output
    ''' names, then writes it with SaveConfig to FileConfig. CModel.run later reads that file.
    ''' </summary>
    Private Sub ConfigFileSetting(ByVal FileConfig As String, ByVal hisFlood As stHistoryFlood)
        Dim FullName As String = Nothing
        Dim idx As Integer
        Dim config As New CFilesConfig
        With config
            .filename = FileConfig
            .WorkSpace = strWrkFol
            .dataSubbasin = strDataFol & "\dataSubbasin.asc"
            .paramRiverNet = strParamFol & "\paraRiverCell.asc"
            .paramRiverBottomWidth = strParamFol & "\paraBottomWidth.asc"
            .paramRiverBottomSlope = strParamFol & "\paraBottomSlope.asc"
            .paramRiverSideSlope = strParamFol & "\paraSideSlope.asc"

            .dataSoilType = strDataFol & "\dataSoiltype.asc"
            ' STPropFName entries 2 to 6, and LUPropFName entries 2 to 6 below, give the property
            ' grid file names.
            .grdSoil_Zs = strParamFol & "\" & STPropFName(2) & ".asc"
            .grdSoil_Csat = strParamFol & "\" & STPropFName(3) & ".asc"
            .grdSoil_Cfc = strParamFol & "\" & STPropFName(4) & ".asc"
            .grdSoil_Ks = strParamFol & "\" & STPropFName(5) & ".asc"
            .grdSoil_b = strParamFol & "\" & STPropFName(6) & ".asc"
            .dataLanduse = strDataFol & "\dataLanduse.asc"
            .grdLanduse_Fper = strParamFol & "\" & LUPropFName(2) & ".asc"
            .grdLanduse_Iu = strParamFol & "\" & LUPropFName(3) & ".asc"
            .grdLanduse_LAI = strParamFol & "\" & LUPropFName(4) & ".asc"
            .grdLanduse_v = strParamFol & "\" & LUPropFName(5) & ".asc"
            .grdLanduse_n = strParamFol & "\" & LUPropFName(6) & ".asc"
            ' The only value that changes between runs besides the result file name.
            .paramSoilWater = CurSoilWater.ToString
            .paramManning = strParamFol & "\paraManning.asc"
            .paramSlope = strParamFol & "\paraSlope.asc"
            .paramFlowDirection = strParamFol & "\paraFlowDirection.asc"
            .paramCellType = strParamFol & "\paraCellType.asc"
            .ObsDischarge = strDataFol & "\" & hisFlood.FloodName & "\" & hisFlood.DischargeFile
            .ObsFormatOfFileName = "0#"
            .RnCountOfTimes = hisFlood.CountOfSections
            .RnTypeOfInterpolation = nIPType ''
            .RnNameOfFlood = hisFlood.FloodID
            .RnFormatOfFilesName = "#0#000#"

            ' The prefix is obsRain, then nIPType, then the flood ID in two digits. For nIPType 2
            ' and ID 7 it is obsRain207, and step 1 gives obsRain207001.asc.
            FullName = strDataFol & "\" & hisFlood.FloodName & "\obsRain" & nIPType & Format(hisFlood.FloodID, "0#")

            ' One rainfall grid per time step; the count comes from the flood's section count.
            For idx = 0 To .RnCountOfTimes - 1
                .RnValues(idx) = FullName & Format(idx + 1, "00#") & ".asc"
            Next
            .ModelUnit = ModelUnit
            .Time_Delta = Time_Delta.ToString
            .Simu_Delta = Simu_Delta.ToString
            .Base_Flow = "5"
            .Base_Flow_Unit = " m^3/s/100km^2"
            .Accum_Num = Accum_Num
            .K = K.ToString
            .AlgoEvpor = AlgoEvp.ToString
            .AlgoSloFlow = algoGenFlow.ToString
            .AlgoConFlux = AlgoSlopFlux.ToString
            .AlgoRivConFlux = AlgoRivFlux.ToString
            .SeparatorCharOfResult = "|"
            ' Must match strOpResult in Button3_Click, which rebuilds this name to read each run's
            ' output.
            .simuDischarge = simuDischarge & Format(CurSoilWater, "0.0") & ".txt"
            .simuFlowDepth = simuFlowDepth
            .simuEvap = simuEvpor
            .simuInfiltration = simuInfiltration
            .simuInterFlow = simuInterFlow
            .simuLeakage = simuLeakage
            .simuVelocity = simuVelocity
            .FolderOfResult = "Simulation"
            .SaveConfig()
        End With
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        hisFlood = Nothing
        config = Nothing
    End Sub
    ''' <summary>
    ''' Resets the form's bar after each run; the next run's StartRun shows the label again.
    ''' </summary>
    Private Sub LMS_EndRun(ByVal sender As Object, ByVal e As System.EventArgs) Handles LMS.EndRun
        ProgressBar1.Value = 0
        Label2.Visible = False
    End Sub

    Private Sub LMS_Running(ByVal sender As Object, ByVal e As ZENTALIX.LMS.CModel.RunningEventArgs) Handles LMS.Running
        ' Scaled by 100 and truncated by Int to fit the 0 to 100 range set in StartRun.
        ProgressBar1.Value = Int(e.Rate * 100)

    End Sub
    Private Sub LMS_StartRun(ByVal sender As Object, ByVal e As ZENTALIX.LMS.CModel.StartRunEventArgs) Handles LMS.StartRun
        ProgressBar1.Maximum = 100
        ProgressBar1.Minimum = 0
        ProgressBar1.Value = 0
        Label2.Visible = True
    End Sub

    ''' <summary>
    ''' The main bar only signals activity: it grows by 20 per tick and drops back to 0 after
    ''' reaching 100. The label shows the run number and CurSoilWater divided by 100 as a
    ''' percentage, so 25 shows as "25.0%".
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If bRunning Then
            If frmMain.tlProcessBar.Value < 100 Then
                frmMain.tlProcessBar.Value += 20
                Label2.Text = "第 " & LoopIdx + 1 & " 次计算，初始含水量：" & Format(CurSoilWater / 100, "0.0%")
            Else
                frmMain.tlProcessBar.Value = 0
            End If
        Else
            frmMain.tlProcessBar.Value = 0
            ' Once the run ends, the timer turns itself off and calls MemReduce a single time.
            Timer1.Enabled = False
            MemReduce()
        End If
    End Sub

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        ' Keeps the run count at 1 or more; Button3_Click also treats zero or less as 1.
        If NumericUpDown1.Value < 1 Then
            MessageBox.Show("循环次数必须大于或等于1")
            NumericUpDown1.Value = 1
        End If
    End Sub
    ''' <summary>
    ''' Skips the header line and passes each later line to ReplaceBlank to split it into str. The
    ''' first field goes to SimuQ and the second to ObsQ, and both arrays grow by one entry per
    ''' line.
    ''' </summary>
    Private Sub GetResultDischarge(ByVal filename As String, ByRef SimuQ() As Single, ByRef ObsQ() As Single)
        Dim strContent As String
        Dim idx As Integer
        Using FileReader As New System.IO.StreamReader(filename)
            strContent = Nothing
            FileReader.ReadLine()        ' 跳过第一行
            Dim str(0) As String
            Do While FileReader.EndOfStream <> True
                strContent = Trim(FileReader.ReadLine)
                If Not strContent Is Nothing Then
                    ReDim Preserve SimuQ(idx)
                    ReDim Preserve ObsQ(idx)
                    ReplaceBlank(strContent, str)
                    SimuQ(idx) = Val(str(0))
                    ObsQ(idx) = Val(str(1))
                    idx += 1
                    strContent = Nothing
                End If
            Loop
            FileReader.Close()
            FileReader.Dispose()
        End Using
    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        ' Right-clicking keeps a reference to this chart's bitmap, so the context menu's save
        ' action knows which chart to write.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            SaveMap = Nothing
            SaveMap = bMap
        End If
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        ' Nothing is drawn before the first completed sweep.
        If bMap Is Nothing Then
            Exit Sub
        Else
            e.Graphics.DrawImage(bMap, 0, 0)
        End If

    End Sub

    Private Sub PictureBox2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox2.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            SaveMap = bMap1
        End If
    End Sub

    Private Sub PictureBox2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox2.Paint
        If bMap1 Is Nothing Then
            Exit Sub
        Else
            e.Graphics.DrawImage(bMap1, 0, 0)
        End If
    End Sub

    Private Sub PictureBox3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox3.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            SaveMap = bMap2
        End If

    End Sub

    Private Sub PictureBox3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox3.Paint
        If bMap2 Is Nothing Then
            Exit Sub
        Else
            e.Graphics.DrawImage(bMap2, 0, 0)
        End If
    End Sub

    Private Sub PictureBox4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox4.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            SaveMap = bMap3
        End If
    End Sub

    Private Sub PictureBox4_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox4.Paint
        If bMap3 Is Nothing Then
            Exit Sub
        Else
            e.Graphics.DrawImage(bMap3, 0, 0)
        End If
    End Sub

    Private Sub PictureBox5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox5.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            SaveMap = bMap4
        End If
    End Sub

    Private Sub PictureBox5_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox5.Paint
        If bMap4 Is Nothing Then
            Exit Sub
        Else
            e.Graphics.DrawImage(bMap4, 0, 0)
        End If
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        ' Valid as a Flood index because PutFloodIntoCombobox adds the items in Flood order.
        SelectedIndex = ComboBox3.SelectedIndex
        Call InitInterpolateType()

    End Sub
    ''' <summary>
    ''' Rebuilds ComboBox1 with only the rainfall sources the selected flood has, selects the first
    ''' one and sets nIPType from it. nIPType stays 0 when no flood is selected, the flood is not
    ''' interpolated or it has none of the four flags.
    ''' </summary>
    Private Sub InitInterpolateType()
        ComboBox1.Items.Clear()
        ComboBox1.Text = Nothing
        nIPType = 0
        If SelectedIndex < 0 Then
            Exit Sub
        Else
            If Flood(SelectedIndex).IsInterpolate = False Then
                Exit Sub
            End If
        End If
        Dim strIPType As String
        With Flood(SelectedIndex)
            If .IsNearestInterpolate Then
                ComboBox1.Items.Add("泰森多边形插值雨量")
            End If
            If .IsInverDistInterpolate Then
                ComboBox1.Items.Add("反距离权重插值雨量")
            End If
            If .IsKrigingInterpolate Then
                ComboBox1.Items.Add("克里金插值雨量")
            End If
            If .IsRadarEstimatePrecipitation Then
                ComboBox1.Items.Add("雷达估测雨量")
            End If
        End With

        If ComboBox1.Items.Count > 0 Then
            ComboBox1.Text = ComboBox1.Items(0)
            strIPType = ComboBox1.Text
            ' This text-to-number mapping matches the one in ComboBox1_SelectedIndexChanged, so
            ' both paths give the same nIPType.
            If strIPType.Contains("泰森多边形") Then
                nIPType = 1
            ElseIf strIPType.Contains("反距离权重") Then
                nIPType = 2
            ElseIf strIPType.Contains("克里金") Then
                nIPType = 3
            ElseIf strIPType.Contains("雷达估测") Then
                nIPType = 4
            End If
        End If
    End Sub

    Private Sub cmnuSavePic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuSavePic.Click
        Dim filename As String = Nothing
        ' Nothing happens until some chart has been right-clicked.
        If SaveMap Is Nothing Then Exit Sub
        With SaveFileDialog1
            .Filter = "JPEG(*.jpg)|*.jpg"
            .FilterIndex = 1
            .Title = "保存图片"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                filename = .FileName
                SaveMap.Save(filename, ImageFormat.Jpeg)
            End If
        End With


    End Sub

    ''' <summary>
    ''' Writes a tab-separated file: the six column headers, then one line per grid row, which
    ''' includes the grid's blank new-row line at the end.
    ''' </summary>
    Private Sub tlOPResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlOPResult.Click
        Dim filename As String = Nothing
        Dim strmStreamWriter As StreamWriter ''数据流
        With SaveFileDialog1
            .Filter = "文本文件(*.txt)|*.txt|所有文件|*.*"
            .FilterIndex = 1
            .Title = "保存结果"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                filename = .FileName
                strmStreamWriter = New StreamWriter(filename)
                Using strmStreamWriter
                    With DataGridView1
                        strmStreamWriter.WriteLine( _
                            .Columns(0).HeaderText & vbTab & _
                             .Columns(1).HeaderText & vbTab & _
                             .Columns(2).HeaderText & vbTab & _
                             .Columns(3).HeaderText & vbTab & _
                             .Columns(4).HeaderText & vbTab & _
                             .Columns(5).HeaderText & vbTab _
                            )
                        For Each Row As DataGridViewRow In .Rows
                            strmStreamWriter.WriteLine( _
                            Row.Cells(0).Value & vbTab & _
                            Row.Cells(1).Value & vbTab & _
                            Row.Cells(2).Value & vbTab & _
                            Row.Cells(3).Value & vbTab & _
                            Row.Cells(4).Value & vbTab & _
                            Row.Cells(5).Value & vbTab _
                            )
                        Next
                    End With
                    strmStreamWriter.Close()
                    strmStreamWriter.Dispose()
                End Using
            End If
        End With
    End Sub

    ''' <summary>
    ''' Takes column 0 of the selected grid row, drops its last character (the "%") and stores the
    ''' number in InitSW; for example, "25.0%" gives 25.
    ''' </summary>
    Private Sub tlSetParams_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlSetParams.Click
        Dim currentValue As Single = 0
        Dim strContent As String
        If MessageBox.Show("该操作将替换原有参数文件，是否继续...", "保存参数提示", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            With DataGridView1
                If .CurrentRow Is Nothing Then Exit Sub
                strContent = .CurrentRow.Cells(0).Value
                If String.IsNullOrEmpty(strContent) Then Exit Sub
                currentValue = Val(strContent.Substring(0, strContent.Length - 1))
            End With
            InitSW = currentValue
            MessageBox.Show("参数修改成功")
        End If
    End Sub

    ''' <summary>
    ''' Text that matches none of the four names leaves nIPType unchanged.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim ipType As String = Nothing
        ipType = ComboBox1.Text
        If ipType.Contains("泰森多边形") Then
            nIPType = 1
        ElseIf ipType.Contains("反距离权重") Then
            nIPType = 2
        ElseIf ipType.Contains("克里金") Then
            nIPType = 3
        ElseIf ipType.Contains("雷达估测") Then
            nIPType = 4
        End If
    End Sub

    ''' <summary>
    ''' Column 0 is the observed series and column i is run i - 1, with its header taken from that
    ''' run's row in this form's grid. Each row is one time section.
    ''' </summary>
    Private Sub tlResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlResult.Click
        Dim i As Integer
        Dim j As Integer
        If Discharge.Count = 0 Then Exit Sub
        If frmRltGrd Is Nothing OrElse frmRltGrd.IsDisposed Then
            frmRltGrd = New frmResultGrid
        End If
        With frmRltGrd
            With .DataGridView1
                .ColumnCount = Discharge.Count
                ' The row count comes from the observed series, so every simulated series is read
                ' up to that length; the grid's new-row line comes last.
                .RowCount = Discharge.Item(0).CountofSections + 1
                .Columns(0).HeaderText = "观测流量"
                For i = 1 To .ColumnCount - 1
                    .Columns(i).HeaderText = DataGridView1.Rows(i - 1).Cells(0).Value
                Next
                ' Stops at RowCount - 2 so that the grid's new-row line stays empty.
                For i = 0 To .RowCount - 2
                    .Rows(i).HeaderCell.Value = (i + 1).ToString
                    For j = 0 To .ColumnCount - 1
                        .Rows(i).Cells(j).Value = Format(Discharge.Item(j).Discharge(i), "0.0")
                    Next
                Next
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            End With
            .Height = 500
            .Text = "计算结果显示..."
            .Show()
        End With
    End Sub
End Class
