''' <summary>
''' One run of the model for one historical flood with the current parameters, compared with the
''' observed discharge.
''' </summary>
Public Class frmFloodSimulate
    ''' <summary>
    ''' The rain-type code (1 to 4) of each ComboBox2 item, index for index.
    ''' </summary>
    Private IPTypes As New List(Of Integer)
    ''' <summary>
    ''' CChart draws onto this bitmap in ShowResult. The paint handler copies it to PictureBox1 only
    ''' when it is not Nothing, so the box stays blank until the first result is shown.
    ''' </summary>
    Private bMap As Bitmap
    ''' <summary>
    ''' Declared WithEvents so that the StartRun, Running and EndRun handlers below update the
    ''' progress bar. It holds a model only during a run in Button1_Click.
    ''' </summary>
    Private WithEvents LMS As CModel

    ''' <summary>
    ''' Flood names go in Flood's own order, so a ComboBox1 index is also a Flood index. Selecting
    ''' item 0 raises SelectedIndexChanged, which fills the rain types.
    ''' </summary>
    Private Sub frmFloodSimulate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each aFld As cFloodRecord In Flood
            ComboBox1.Items.Add(aFld.FloodName)
        Next
        If Flood.Count > 0 Then ComboBox1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Rebuilds ComboBox2 and IPTypes together, so the two stay index for index. For example, a
    ''' flood with only inverse-distance and radar rain gives the items [inverse distance, radar]
    ''' and IPTypes [2, 4], so item 1 maps to code 4.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim SelectedIndex As Integer = ComboBox1.SelectedIndex
        ComboBox2.Items.Clear()
        IPTypes.Clear()
        ' A flood without interpolated rain leaves both lists empty, and ConfigFileSetting then
        ' uses type 0.
        If SelectedIndex < 0 OrElse Not Flood(SelectedIndex).IsInterpolate Then Exit Sub
        With Flood(SelectedIndex)
            If .IsNearestInterpolate Then ComboBox2.Items.Add("泰森多边形插值雨量") : IPTypes.Add(1)
            If .IsInverDistInterpolate Then ComboBox2.Items.Add("反距离权重插值雨量") : IPTypes.Add(2)
            If .IsKrigingInterpolate Then ComboBox2.Items.Add("克里金插值雨量") : IPTypes.Add(3)
            If .IsRadarEstimatePrecipitation Then ComboBox2.Items.Add("雷达估测雨量") : IPTypes.Add(4)
        End With
        If ComboBox2.Items.Count > 0 Then ComboBox2.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' A run goes in this order: read the flood, write and validate the settings file, run the
    ''' model, and show the result file it wrote.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim FileConfig As String = strWrkFol & "\lms.config"
        Dim content As String = Nothing
        Dim hisFlood As New stHistoryFlood
        If Flood.Count <= 0 Then
            MessageBox.Show("尚未导入历史洪水资料，无法进行洪水模拟...")
            Exit Sub
        End If
        Try
            ' The flood's file is read with its list position plus one as the second argument,
            ' which fills hisFlood for ConfigFileSetting.
            ImportFlood(Flood(ComboBox1.SelectedIndex).FilePath, ComboBox1.SelectedIndex + 1, hisFlood, 0)
            Dim simFile As String = ConfigFileSetting(FileConfig, hisFlood)
            ' A positive result stops the run. The text that ConfigValidate left in content is
            ' shown in frmErrInfo, which is reused unless it was never made or has been disposed.
            If ConfigValidate(FileConfig, content) > 0 Then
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
            ' These changes come after the validation exit, so that path never touches the button
            ' or the bar. The lines after Catch restore them whether or not the run threw.
            Button1.Enabled = False
            ProgressBar1.Visible = True
            ' The result file is read right after run returns and LMS is cleared, so progress
            ' events come only from this instance.
            LMS = New CModel
            LMS.run(FileConfig)
            LMS = Nothing
            ' simFile is the result name that ConfigFileSetting returned, joined here with
            ' strSimulFol.
            ShowResult(strSimulFol & "\" & simFile)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "洪水模拟提示")
        End Try
        Button1.Enabled = True
        ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Writes the run's settings file for the flood, with the current settings, InitSW as the soil
    ''' water and every weight 1, and returns the result file's name.
    ''' </summary>
    Private Function ConfigFileSetting(ByVal FileConfig As String, ByVal hisFlood As stHistoryFlood) As String
        Dim config As New CFilesConfig
        Dim nIPType As Integer = 0
        ' With no rain type selected, type 0 goes into both the rain file names and
        ' RnTypeOfInterpolation.
        If ComboBox2.SelectedIndex >= 0 Then nIPType = IPTypes(ComboBox2.SelectedIndex)
        ' Sets the prefix of every rain file. For flood name F1, type 2 and FloodID 3, it gives
        ' strDataFol\F1\obsRain203, because "0#" pads the ID to two digits.
        Dim FullName As String = strDataFol & "\" & hisFlood.FloodName & "\obsRain" & nIPType & Format(hisFlood.FloodID, "0#")
        With config
            .filename = FileConfig
            .WorkSpace = strWrkFol
            .dataSubbasin = strDataFol & "\dataSubbasin.asc"
            .paramRiverNet = strParamFol & "\paraRiverCell.asc"
            .paramRiverBottomWidth = strParamFol & "\paraBottomWidth.asc"
            .paramRiverBottomSlope = strParamFol & "\paraBottomSlope.asc"
            .paramRiverSideSlope = strParamFol & "\paraSideSlope.asc"
            .dataSoilType = strDataFol & "\dataSoiltype.asc"
            ' STPropFName and LUPropFName entries 2 to 6 give the five soil and five land-use grid
            ' names, in the order set here.
            .grdSoil_Zs = strParamFol & "\" & STPropFName(2) & FASC
            .grdSoil_Csat = strParamFol & "\" & STPropFName(3) & FASC
            .grdSoil_Cfc = strParamFol & "\" & STPropFName(4) & FASC
            .grdSoil_Ks = strParamFol & "\" & STPropFName(5) & FASC
            .grdSoil_b = strParamFol & "\" & STPropFName(6) & FASC
            .dataLanduse = strDataFol & "\dataLanduse.asc"
            .grdLanduse_Fper = strParamFol & "\" & LUPropFName(2) & FASC
            .grdLanduse_Iu = strParamFol & "\" & LUPropFName(3) & FASC
            .grdLanduse_LAI = strParamFol & "\" & LUPropFName(4) & FASC
            .grdLanduse_v = strParamFol & "\" & LUPropFName(5) & FASC
            .grdLanduse_n = strParamFol & "\" & LUPropFName(6) & FASC
            ' This setting holds the initial soil water value itself, not a file path.
            .paramSoilWater = InitSW.ToString
            .paramManning = strParamFol & "\paraManning.asc"
            .paramSlope = strParamFol & "\paraSlope.asc"
            .paramFlowDirection = strParamFol & "\paraFlowDirection.asc"
            .paramCellType = strParamFol & "\paraCellType.asc"
            .ObsDischarge = strDataFol & "\" & hisFlood.FloodName & "\" & hisFlood.DischargeFile
            .ObsFormatOfFileName = "0#"
            .RnCountOfTimes = hisFlood.CountOfSections
            .RnTypeOfInterpolation = nIPType
            .RnNameOfFlood = hisFlood.FloodID
            .RnFormatOfFilesName = "#0#000#"
            ' Adds one rain file per time section, numbered from 001, so step 1 of the example
            ' above is obsRain203001 followed by FASC. A flood with zero sections adds none.
            For idx As Integer = 0 To .RnCountOfTimes - 1
                .RnValues(idx) = FullName & Format(idx + 1, "00#") & FASC
            Next
            .ModelUnit = ModelUnit
            .Time_Delta = Time_Delta.ToString
            .Simu_Delta = Simu_Delta.ToString
            .Accum_Num = Accum_Num
            .K = K.ToString
            .AlgoEvpor = AlgoEvp.ToString
            .AlgoSloFlow = algoGenFlow.ToString
            .AlgoConFlux = AlgoSlopFlux.ToString
            .AlgoRivConFlux = AlgoRivFlux.ToString
            .FolderOfResult = SimulationFolder
            ' The flood name is added to the simuDischarge setting. The result is both saved and
            ' returned, so Button1 reads the same file that the run writes.
            .simuDischarge = simuDischarge & hisFlood.FloodName & FTXT
            .simuFlowDepth = simuFlowDepth
            .simuEvap = simuEvpor
            .simuInfiltration = simuInfiltration
            .simuInterFlow = simuInterFlow
            .simuLeakage = simuLeakage
            .simuVelocity = simuVelocity
            ' The file is saved before returning, so ConfigValidate and the model read these exact
            ' settings.
            .SaveConfig()
            Return .simuDischarge
        End With
    End Function

    ''' <summary>
    ''' Reads the result file's observed and simulated columns, fills the index row and draws both
    ''' hydrographs.
    ''' </summary>
    Private Sub ShowResult(ByVal ResultFile As String)
        Dim obsQ As New CDischarge
        Dim simQ As New CDischarge
        ' The same file is read twice, once for its observed column and once for its simulated
        ' one.
        obsQ.ImportDischarge(ResultFile, CDischarge.eDischargeType.eObserve)
        simQ.ImportDischarge(ResultFile, CDischarge.eDischargeType.eSimulation)
        With DataGridView1
            .Rows.Clear()
            ' The row holds the two peaks, then four comparison indices, each with one decimal
            ' place and a percent sign.
            .Rows.Add(Format(obsQ.MaxValue, "0.0"), Format(simQ.MaxValue, "0.0"), _
                      Format(DetermCoff(obsQ.Discharge, simQ.Discharge), "0.0") & "%", _
                      Format(RelaCoff(obsQ.Discharge, simQ.Discharge), "0.0") & "%", _
                      Format(RelaError(obsQ.Discharge, simQ.Discharge), "0.0") & "%", _
                      Format(PeakRErr(obsQ.Discharge, simQ.Discharge), "0.0") & "%")
        End With
        Dim chart As New CChart
        With chart
            .pWidth = PictureBox1.Width
            .pHeight = PictureBox1.Height
            ' Both series share one vertical scale set by the larger peak, so neither line
            ' overflows the chart.
            .Maximum = Math.Max(obsQ.MaxValue, simQ.MaxValue)
            ' The time axis takes its length from the observed series' section count.
            .DrawCoordinate(bMap, obsQ.CountofSections)
            ' The last argument picks the series style: 0 for observed and 1 for simulated.
            .DrawDataLine(bMap, obsQ.Discharge, 0)
            .DrawDataLine(bMap, simQ.Discharge, 1)
        End With
        ' Invalidate raises Paint, which copies the newly drawn bitmap to the box.
        PictureBox1.Invalidate()
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        If bMap IsNot Nothing Then e.Graphics.DrawImage(bMap, 0, 0)
    End Sub

    Private Sub LMS_StartRun(ByVal sender As Object, ByVal e As ZENTALIX.LMS.CModel.StartRunEventArgs) Handles LMS.StartRun
        ProgressBar1.Maximum = 100
        ProgressBar1.Minimum = 0
        ProgressBar1.Value = 0
        Label2.Visible = True
    End Sub

    Private Sub LMS_Running(ByVal sender As Object, ByVal e As ZENTALIX.LMS.CModel.RunningEventArgs) Handles LMS.Running
        ' Turns the fraction into a whole percent, so a rate of 0.457 shows as 45.
        ProgressBar1.Value = Int(e.Rate * 100)
    End Sub

    Private Sub LMS_EndRun(ByVal sender As Object, ByVal e As System.EventArgs) Handles LMS.EndRun
        ProgressBar1.Value = 0
        Label2.Visible = False
    End Sub

    ''' <summary>
    ''' Clearing the shared reference makes the next open create a new form.
    ''' </summary>
    Private Sub frmFloodSimulate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        frmFldSimula = Nothing
    End Sub
End Class
