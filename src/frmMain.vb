''' <summary>
''' The main window picks a work folder and loads a DEM raster from it. From the DEM it builds
''' subbasin, cell-type, slope-cell, reservoir-cell and river-cell rasters, each copying the DEM's
''' no-data mask, then loads land use and soil type into the shared colRaster collection. It then
''' imports a record from each "flood" subfolder of Data into Flood, choosing its interpolation type
''' by which obsRain file series are complete. Long work sets bRunning and lblInfo, and Timer2
''' animates the progress bar from them; the Application.DoEvents calls let the timer tick
''' meanwhile. Other toolbar buttons import single rasters or open the other forms.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' Text that Timer2 copies into tlProcessLabel on each tick while bRunning is true; Timer2 sets
    ''' it to Nothing when it stops.
    ''' </summary>
    Dim lblInfo As String
    ''' <summary>
    ''' While true, Timer2 keeps animating; on the first tick after it turns false, Timer2 disables
    ''' itself, resets the bar and calls MemReduce.
    ''' </summary>
    Dim bRunning As Boolean = False

    ''' <summary>
    ''' Rebuilds the project state from a chosen work folder. The progress UI starts even if the
    ''' dialog is cancelled; bRunning then goes back to false at the end, so the timer stops on its
    ''' next tick.
    ''' </summary>
    Private Sub tlWorkFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlWorkFolder.Click
        Try
            Dim ResultDlg As DialogResult
            ResultDlg = FolderBrowserDialog1.ShowDialog

            With tlProcessBar
                .Maximum = 100 '设置进度条最大值为100
                .Minimum = 0 '设置进度条最小值为零
            End With
            tlProcessLabel.Text = "正在初始化系统...."
            Me.Cursor = Cursors.WaitCursor
            ' bRunning is set before Timer2 is enabled, so the first tick animates instead of
            ' shutting the timer down.
            bRunning = True
            Timer2.Enabled = True

            If ResultDlg = DialogResult.OK Then
                ' These folder paths are shared with ImportBaseData and the Create*Raster methods
                ' below, so they must be set before ImportBaseData runs.
                strWrkFol = FolderBrowserDialog1.SelectedPath
                strDataFol = strWrkFol + "\Data"
                strParamFol = strWrkFol + "\Parameter"
                strSimulFol = strWrkFol + "\Simulation"
                strDocuFol = strWrkFol + "\Document"
                strCaliFol = strWrkFol + "\Calibration"

                ' ImportBaseData empties Flood and colRaster, so the loop below fills Flood from
                ' scratch.
                ImportBaseData()

                '初始化洪水实测数据
                Dim nPos As Integer = 0
                Dim strTmp As String = Nothing
                Dim tmpFR As cFloodRecord
                ' If the Data folder is missing this throws, and the toolbar buttons below stay
                ' disabled. The folders go in name order, so that Flood(i) is the flood numbered i + 1.
                Dim strFolders() As String = System.IO.Directory.GetDirectories(strDataFol)
                Array.Sort(strFolders, StringComparer.OrdinalIgnoreCase)
                For Each strFoldPath As String In strFolders
                    ' The folder name is the part after the last slash of either kind, e.g.
                    ' "C:\w\Data\Flood01" gives "Flood01".
                    nPos = strFoldPath.LastIndexOfAny({"\"c, "/"c})
                    strTmp = strFoldPath.Substring(nPos + 1)

                    ' The match is case-insensitive and can fall anywhere in the name; for
                    ' "Flood01" the expected file is "...\Flood01\dataFlood01.txt". Folders
                    ' without that file are skipped.
                    If LCase(strTmp).Contains("flood") Then
                        If System.IO.File.Exists(strFoldPath + "\data" + strTmp + ".txt") Then
                            tmpFR = ImportFlood(strFoldPath + "\data" + strTmp + ".txt")
                            ' A folder whose ImportFlood result is Nothing is skipped without a
                            ' message, so it takes no place in Flood.
                            If Not tmpFR Is Nothing Then
                                ' The four series are checked in order and each complete one
                                ' overwrites the type, so the highest-numbered complete series
                                ' wins. For example, if series 1 and 3 are both complete, the type
                                ' is Kriging; if none is complete, it stays eNotInterpoltate.
                                tmpFR.InterpoleType = cFloodRecord.eInterpolateType.eNotInterpoltate

                                If SearchRains(strFoldPath, 1, tmpFR.CountOfSections) = 1 Then
                                    tmpFR.InterpoleType = cFloodRecord.eInterpolateType.eNearestInterpolate
                                End If
                                If SearchRains(strFoldPath, 2, tmpFR.CountOfSections) = 1 Then
                                    tmpFR.InterpoleType = cFloodRecord.eInterpolateType.eInverDistInterpolate
                                End If
                                If SearchRains(strFoldPath, 3, tmpFR.CountOfSections) = 1 Then
                                    tmpFR.InterpoleType = cFloodRecord.eInterpolateType.eKrigingInterpolate
                                End If
                                If SearchRains(strFoldPath, 4, tmpFR.CountOfSections) = 1 Then
                                    tmpFR.InterpoleType = cFloodRecord.eInterpolateType.eRadarEstimatePrecipitation
                                End If

                                Flood.Add(tmpFR)
                            End If
                        End If
                    End If
                Next

                '更据导入的情况，设置工具栏上按钮的状态。
                tlFloodSimulate.Enabled = True
                tlUnAdjustParam.Enabled = True
                tlSensParam.Enabled = True
                tlModelSetting.Enabled = True
                tlInitParam.Enabled = True

            End If
        Catch ex As Exception
            ' An exception anywhere above skips the button enabling, but the two lines after the
            ' Try block still run.
            MessageBox.Show(ex.Source + vbCrLf + ex.Message)
        End Try
        bRunning = False
        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Returns 1 when every file of one rain series exists for sections 1 to n. For Folder
    ''' "...\Flood01", nIpType 2 and n 3, the prefix is "...\Flood01\obsRain201" and the files
    ''' checked are obsRain201001.asc, obsRain201002.asc and obsRain201003.asc.
    ''' </summary>
    Private Function SearchRains(ByVal Folder As String, ByVal nIpType As Integer, ByVal n As Integer) As Integer
        Try
            'Date_20120303_172135_100.asc
            Dim nPos As Integer = 0
            Dim strTmp As String
            Dim nSN As Integer = 0
            Dim tmpStr As String
            Dim strFolder As String

            nPos = Folder.LastIndexOfAny({"\"c, "/"c})
            strTmp = Folder.Substring(nPos + 1)
            ' This drops the first five characters of the folder name ("Flood01" gives "01"). A
            ' name shorter than five characters throws, and the Catch below handles it.
            tmpStr = strTmp.Substring(5)
            strFolder = Folder + "\obsRain" + nIpType.ToString + tmpStr

            nSN = 0
            ' If every file exists, the loop ends with nSN = n + 1. Exit For at the first missing
            ' file leaves nSN at that number, which is at most n. When n is 0 or less the loop
            ' never runs, nSN stays 1 and the result is 1.
            For nSN = 1 To n
                If Not System.IO.File.Exists(strFolder + Format(nSN, "00#") + ".asc") Then
                    Exit For
                End If
            Next
            If nSN > n Then
                SearchRains = 1
            Else
                SearchRains = 0
            End If
        Catch ex As Exception
            ' After the message, the function returns its default of 0, so the caller leaves the
            ' interpolation type unchanged.
            MessageBox.Show(ex.Source + vbCrLf + ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Imports a flow direction raster chosen by the user under key "FlowDirection", with
    ''' eImportAndCopy.
    ''' </summary>
    Private Sub tlImpFDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlImpFDir.Click
        Try
            Dim strFile As String = Nothing
            With OpenFileDialog1
                .Filter = "ASCII Files(*.ASC)|*.asc|Text Files(*.txt)|*.txt|All Files(*.*)|*.*"
                .FilterIndex = 1
                .Title = Me.Text
                .FileName = Nothing
            End With
            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                strFile = OpenFileDialog1.FileName
                bRunning = True
                Timer2.Enabled = True
                lblInfo = "正在导入流向数据..."
                ' The success message is shown only when ImportCRaster returns True. bRunning is
                ' cleared before the modal box so the progress timer stops instead of animating
                ' behind it.
                If ImportCRaster(strFile, "FlowDirection", eImportRaster.eImportAndCopy, "流向") Then
                    bRunning = False
                    MessageBox.Show("成功导入流向")
                End If
                bRunning = False
                lblInfo = ""
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Source + vbCrLf + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Imports a slope raster under key "Slope", following the same steps as the flow direction
    ''' import.
    ''' </summary>
    Private Sub tlImpSlope_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlImpSlope.Click
        Try
            Dim strFile As String = Nothing
            With OpenFileDialog1
                .Filter = "ASCII Files(*.ASC)|*.asc|Text Files(*.txt)|*.txt|All Files(*.*)|*.*"
                .FilterIndex = 1
                .Title = Me.Text
                .FileName = Nothing
            End With
            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                strFile = OpenFileDialog1.FileName
                bRunning = True
                Timer2.Enabled = True
                lblInfo = "正在导入坡度数据..."
                If ImportCRaster(strFile, "Slope", eImportRaster.eImportAndCopy, "坡度") Then
                    bRunning = False
                    MessageBox.Show("成功导入坡度")
                End If
                bRunning = False
                lblInfo = ""
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Source + vbCrLf + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Imports the flow accumulation raster; once "FlowAccumulation" is in colRaster, Timer1
    ''' enables the river-network button. Unlike the two imports above, lblInfo is not cleared here,
    ''' but Timer2 clears it when it stops.
    ''' </summary>
    Private Sub tlImpFacc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlImpFacc.Click
        Try
            Dim strFile As String = Nothing
            With OpenFileDialog1
                .Filter = "ASCII Files(*.ASC)|*.asc|Text Files(*.txt)|*.txt|All Files(*.*)|*.*"
                .FilterIndex = 1
                .Title = Me.Text
                .FileName = Nothing
            End With
            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                strFile = OpenFileDialog1.FileName
                bRunning = True
                Timer2.Enabled = True
                lblInfo = "正在导入累积流数据..."
                If ImportCRaster(strFile, "FlowAccumulation", eImportRaster.eImportAndCopy, "累积流") Then
                    bRunning = False
                    MessageBox.Show("成功导入累积流数")
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Source + vbCrLf + ex.Message)
        End Try
        ' This sits outside the Try block, so the timer also stops after a failed or cancelled
        ' import.
        bRunning = False

    End Sub


    Private Sub tlGenRivNet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlGenRivNet.Click
        ' Splitting river sections needs the flow accumulation raster. Timer1 keeps the button
        ' disabled without it, and this check guards the click anyway.
        If colRaster.Item("FlowAccumulation") Is Nothing Then
            MessageBox.Show("无累积流数据，无法进行河段划分操作。" + vbCrLf + "请先输入累积流数据")
            Exit Sub
        End If

        ' The dialog is created again only if it is missing or disposed. A form closed after
        ' ShowDialog is hidden, not disposed, so later clicks reuse the same instance and its
        ' state.
        If frmSetRiv Is Nothing OrElse frmSetRiv.IsDisposed Then
            frmSetRiv = New FrmSetRiverSection
        End If
        With frmSetRiv
            .StartPosition = FormStartPosition.CenterScreen
            frmSetRiv.ShowDialog()

        End With

    End Sub

    Private Sub tlGenResCell_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlGenResCell.Click
        If frmSetResCell Is Nothing OrElse frmSetResCell.IsDisposed Then
            frmSetResCell = New FrmSetResCell_Threshold
        End If
        With frmSetResCell
            .StartPosition = FormStartPosition.CenterScreen
            ' The message is shown only when the dialog closes through its OK button.
            If .ShowDialog() = DialogResult.OK Then MessageBox.Show("成功导入水库单元")
        End With

    End Sub


    ''' <summary>
    ''' Opens the form without blocking, directly below the main window and at the same width. Its
    ''' height is the screen height minus 1.5 times the main window's height, e.g. 1080 - 1.5 × 120
    ''' = 900.
    ''' </summary>
    Private Sub tlSensParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlSensParam.Click
        If frmSens Is Nothing OrElse frmSens.IsDisposed Then
            frmSens = New frmSensity
        End If
        With frmSens
            .StartPosition = FormStartPosition.Manual
            .Left = Me.Left
            .Top = Me.Top + Me.Height
            .Width = Me.Width
            .Height = System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Height - Me.Height * 1.5
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Uses the same layout below the main window as the sensitivity form, but modal, so the main
    ''' window waits until it closes.
    ''' </summary>
    Private Sub tlInitParam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlInitParam.Click
        If frmInitParam Is Nothing OrElse frmInitParam.IsDisposed Then
            frmInitParam = New frmInitParameters
        End If
        With frmInitParam
            .StartPosition = FormStartPosition.Manual
            .Left = Me.Left
            .Top = Me.Top + Me.Height
            .Width = Me.Width
            .Height = System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Height - Me.Height * 1.5
            .ShowDialog()
        End With

    End Sub

    ''' <summary>
    ''' Opens without blocking, using the same size and position rules as the sensitivity form;
    ''' clicking again reuses and reshows an open instance.
    ''' </summary>
    Private Sub tlFloodSimulate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlFloodSimulate.Click
        If frmFldSimula Is Nothing OrElse frmFldSimula.IsDisposed Then
            frmFldSimula = New frmFloodSimulate
        End If
        With frmFldSimula
            .Dock = DockStyle.Fill
            .StartPosition = FormStartPosition.Manual
            .Left = Me.Left
            .Top = Me.Top + Me.Height
            .Width = Me.Width
            .Height = System.Windows.Forms.SystemInformation.PrimaryMonitorSize.Height - Me.Height * 1.5
            .Show()
        End With
    End Sub

    ''' <summary>
    ''' Pins the window to the top-left at full screen width and keeps it on top. The child forms
    ''' rely on this when they position themselves from its Left, Top and Height.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = 0
        Me.Top = 0
        Me.Width = SystemInformation.PrimaryMonitorSize.Width
        Me.TopMost = True

    End Sub


    ''' <summary>
    ''' Resets Flood, colRaster and Gridinfo, then loads the DEM and builds the derived rasters from
    ''' it. Status text goes to lblInfo, and DoEvents lets Timer2 show it.
    ''' </summary>
    Private Sub ImportBaseData()
        Flood.Clear()
        colRaster.Clear()
        Gridinfo.InfoGot = False
        Gridinfo = Nothing
        Try
            lblInfo = "正在读取DEM数据"
            Application.DoEvents()
            ' Each Create* method clones "DEM" from colRaster, so they run only when the DEM
            ' import returns 1. Otherwise the method returns with colRaster empty and no
            ' exception.
            If ImportCRaster(strDataFol + "\datadem.asc", "DEM", eImportRaster.eImportNotCopy, "DEM") = 1 Then
                lblInfo = "完成读取DEM数据"
                Application.DoEvents()

                lblInfo = "正在构建子流域网格数据"
                ' CreateSubbasinRaster writes into strDataFol, and the later builders write into
                ' strParamFol.
                CreateSubbasinRaster()
                lblInfo = "完成构建子流域网格数据"
                Application.DoEvents()

                lblInfo = "正在构建单元网格数据"
                CreateCellTypeRaster()
                lblInfo = "完成构建单元网格数据"
                Application.DoEvents()

                lblInfo = "正在构建坡面单元数据"
                CreateSlopeCellRaster()
                lblInfo = "完成构建坡面单元数据"
                Application.DoEvents()

                lblInfo = "正在构建水库单元数据"
                CreateReservoirCellRaster()
                lblInfo = "完成构建水库单元数据"
                Application.DoEvents()

                lblInfo = "正在构建河道单元数据"
                CreateRiverCellRaster()
                lblInfo = "完成构建河道单元数据"
                Application.DoEvents()

                lblInfo = "正在读取土地利用数据"
                ' The land use and soil type results are not checked; a failed import leaves that
                ' key out of colRaster without an error.
                ImportCRaster(strDataFol + "\dataLanduse.asc", "Landuse", eImportRaster.eImportAndCopy, "土地利用类型")
                lblInfo = "完成读取土地利用数据"
                Application.DoEvents()

                lblInfo = "正在读取土壤类型数据"
                ImportCRaster(strDataFol + "\dataSoiltype.asc", "Soiltype", eImportRaster.eImportAndCopy, "土壤类型")
                lblInfo = "完成读取土壤类型数据"
                lblInfo = ""

            End If


        Catch ex As Exception
            ' The caller reports the failure and leaves the floods and the toolbar alone.
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Clones the DEM, marks every valid cell 2 and keeps no-data cells. The result replaces any
    ''' earlier "CellType" raster and is written to paraCellType.asc.
    ''' </summary>
    Private Sub CreateCellTypeRaster()
        Dim newRaster As CRaster
        ' The one-element array is only a starting value. The loop relies on Export filling it
        ' with nRows × nCols values in row-major order.
        Dim dbArray(0) As Double
        newRaster = colRaster.Item("DEM").Clone
        newRaster.Export(dbArray)
        newRaster.Key = "CellType"
        newRaster.CRasterName = "单元类型"
        newRaster.Selected = True
        Dim i As Integer
        Dim j As Integer
        Dim noValue As Double = newRaster.noValue
        Dim nCols As Integer = newRaster.nCols
        Dim nRows As Integer = newRaster.nRows

        For i = 0 To nRows - 1
            For j = 0 To nCols - 1
                ' A cell at row i, column j sits at index i × nCols + j. For example, with nCols =
                ' 4, row 1, column 2 is index 6. The test is exact equality with noValue.
                If dbArray(i * nCols + j) <> noValue Then
                    dbArray(i * nCols + j) = 2
                Else
                    dbArray(i * nCols + j) = noValue
                End If
            Next
            ' DoEvents runs once per row, which keeps the window responsive and lets Timer2 tick
            ' during large grids.
            Application.DoEvents()
        Next
        newRaster.Import(dbArray)
        ' The old entry is removed first so that the collection holds only one raster under this
        ' key.
        If Not colRaster.Item("CellType") Is Nothing Then
            colRaster.Remove(colRaster.Item("CellType"))
        End If
        colRaster.Add(newRaster)
        ' The file is written from the entry now in the collection, after it has been added.
        colRaster.Item("CellType").Export(strParamFol + "\paraCellType.asc")
        newRaster = Nothing
        dbArray = Nothing
    End Sub

    ''' <summary>
    ''' Builds the slope-cell raster the same way: valid cells become 2. The result replaces
    ''' "SlopeCell" and is written to paraSlopeCell.asc.
    ''' </summary>
    Private Sub CreateSlopeCellRaster()
        Dim newRaster As CRaster
        Dim dbArray(0) As Double
        newRaster = colRaster.Item("DEM").Clone
        newRaster.Export(dbArray)
        newRaster.Key = "SlopeCell"
        newRaster.CRasterName = "坡面单元"
        newRaster.Selected = True
        Dim i As Integer
        Dim j As Integer
        Dim noValue As Double = newRaster.noValue
        Dim nCols As Integer = newRaster.nCols
        Dim nRows As Integer = newRaster.nRows

        For i = 0 To nRows - 1
            For j = 0 To nCols - 1
                If dbArray(i * nCols + j) <> noValue Then
                    dbArray(i * nCols + j) = 2
                Else
                    dbArray(i * nCols + j) = noValue
                End If
            Next
            Application.DoEvents()
        Next
        newRaster.Import(dbArray)
        If Not colRaster.Item("SlopeCell") Is Nothing Then
            colRaster.Remove(colRaster.Item("SlopeCell"))
        End If
        colRaster.Add(newRaster)
        colRaster.Item("SlopeCell").Export(strParamFol + "\paraSlopeCell.asc")
        newRaster = Nothing
        dbArray = Nothing

    End Sub

    ''' <summary>
    ''' Valid cells become 1. Unlike the other builders, this one writes to the Data folder
    ''' (dataSubbasin.asc), and it exports before the collection entry is replaced.
    ''' </summary>
    Private Sub CreateSubbasinRaster()
        Dim newRaster As CRaster
        Dim dbArray(0) As Double
        newRaster = colRaster.Item("DEM").Clone
        newRaster.Export(dbArray)
        newRaster.Key = "Subbasin"
        newRaster.CRasterName = "子流域"
        newRaster.Selected = True
        Dim i As Integer
        Dim j As Integer
        Dim noValue As Double = newRaster.noValue
        Dim nCols As Integer = newRaster.nCols
        Dim nRows As Integer = newRaster.nRows

        For i = 0 To nRows - 1
            For j = 0 To nCols - 1
                If dbArray(i * nCols + j) <> noValue Then
                    dbArray(i * nCols + j) = 1
                Else
                    dbArray(i * nCols + j) = noValue
                End If
            Next
            Application.DoEvents()
        Next
        newRaster.Import(dbArray)
        newRaster.Export(strDataFol + "\dataSubbasin.asc")

        If Not colRaster.Item("Subbasin") Is Nothing Then
            colRaster.Remove(colRaster.Item("Subbasin"))
        End If
        colRaster.Add(newRaster)

        newRaster = Nothing
        dbArray = Nothing
    End Sub

    ''' <summary>
    ''' Valid DEM cells get Value, 100 unless FrmSetResCell_Threshold gives another. The key and
    ''' file name are spelled "ReservoieCell", and lookups elsewhere must use the same spelling.
    ''' </summary>
    Friend Sub CreateReservoirCellRaster(Optional ByVal Value As Double = 100)
        Dim newRaster As CRaster
        Dim dbArray(0) As Double
        newRaster = colRaster.Item("DEM").Clone
        newRaster.Export(dbArray)
        newRaster.Key = "ReservoieCell"
        newRaster.CRasterName = "水库单元"
        newRaster.Selected = True
        Dim i As Integer
        Dim j As Integer
        Dim noValue As Double = newRaster.noValue
        Dim nCols As Integer = newRaster.nCols
        Dim nRows As Integer = newRaster.nRows

        For i = 0 To nRows - 1
            For j = 0 To nCols - 1
                If dbArray(i * nCols + j) <> noValue Then
                    dbArray(i * nCols + j) = Value
                Else
                    dbArray(i * nCols + j) = noValue
                End If
            Next
            Application.DoEvents()
        Next
        ' The file is written before the collection entry is replaced. Any caller, including the
        ' threshold dialog, needs strParamFol set and a DEM in colRaster.
        newRaster.Import(dbArray)
        newRaster.Export(strParamFol + "\paraReservoieCell.asc")

        If Not colRaster.Item("ReservoieCell") Is Nothing Then
            colRaster.Remove(colRaster.Item("ReservoieCell"))
        End If
        colRaster.Add(newRaster)

        newRaster = Nothing
        dbArray = Nothing
    End Sub

    ''' <summary>
    ''' Builds the river-cell raster: valid cells become 1. The result replaces "RiverCell" and is
    ''' written to paraRiverCell.asc.
    ''' </summary>
    Private Sub CreateRiverCellRaster()
        Dim newRaster As CRaster
        Dim dbArray(0) As Double
        newRaster = colRaster.Item("DEM").Clone
        newRaster.Export(dbArray)
        newRaster.Key = "RiverCell"
        newRaster.CRasterName = "河道单元"
        newRaster.Selected = True
        Dim i As Integer
        Dim j As Integer
        Dim noValue As Double = newRaster.noValue
        Dim nCols As Integer = newRaster.nCols
        Dim nRows As Integer = newRaster.nRows

        For i = 0 To nRows - 1
            For j = 0 To nCols - 1
                If dbArray(i * nCols + j) <> noValue Then
                    dbArray(i * nCols + j) = 1
                Else
                    dbArray(i * nCols + j) = noValue
                End If
            Next
            Application.DoEvents()
        Next
        newRaster.Import(dbArray)
        newRaster.Export(strParamFol + "\paraRiverCell.asc")

        If Not colRaster.Item("RiverCell") Is Nothing Then
            colRaster.Remove(colRaster.Item("RiverCell"))
        End If
        colRaster.Add(newRaster)

        newRaster = Nothing
        dbArray = Nothing
    End Sub

    ''' <summary>
    ''' Polls colRaster so the river-network button follows whether a flow accumulation raster is
    ''' present, whatever loaded or removed it.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Not colRaster.Item("FlowAccumulation") Is Nothing Then
            tlGenRivNet.Enabled = True
        Else
            tlGenRivNet.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Modal and placed directly below the main window. Unlike the other child forms, it keeps its
    ''' own width and height.
    ''' </summary>
    Private Sub tlModelSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlModelSetting.Click
        If frmModSet Is Nothing OrElse frmModSet.IsDisposed Then
            frmModSet = New frmModelSetting
        End If
        With frmModSet
            .StartPosition = FormStartPosition.Manual
            .Left = Me.Left
            .Top = Me.Top + Me.Height
            .ShowDialog()
        End With


    End Sub

    ''' <summary>
    ''' While bRunning is true, each tick adds 10 modulo 100, so the bar cycles 0, 10, …, 90, 0 and
    ''' never reaches the maximum of 100.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        If bRunning Then
            tlProcessBar.Value = (tlProcessBar.Value + 10) Mod 100
            tlProcessLabel.Text = lblInfo
        Else
            ' The timer turns itself off, so this reset runs only once per run until a handler
            ' enables it again.
            Timer2.Enabled = False
            lblInfo = Nothing
            tlProcessLabel.Text = lblInfo
            tlProcessBar.Value = 0
            MemReduce()
        End If


    End Sub

    ''' <summary>
    ''' A click on the main part of the split button opens its drop-down, so both parts of the
    ''' button show the same menu.
    ''' </summary>
    Private Sub tlUnAdjustParam_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlUnAdjustParam.ButtonClick
        tlUnAdjustParam.ShowDropDown()

    End Sub
End Class
