''' <summary>
''' Lets the user split the flow-accumulation range into classes and turns those classes into
''' channel grids. Load starts with one class spanning the raster's minimum to maximum. btnAdd
''' inserts thresholds, each opening a reach class with bottom width, bed slope, side slope and
''' Manning values, and btnImp can replace the whole table from a text file that btnExp writes. The
''' boundary array and the four parameter arrays are shared fields that the handlers rebuild
''' together and mirror in DataGridView1. btnOK then codes each raster cell by class, stores five
''' rasters in colRaster, writes them to files and closes the form.
''' </summary>
Public Class FrmSetRiverSection
    Public Sub New()
        InitializeComponent()
        ' btnOK's Click is wired here rather than by a Handles clause, so this line is what
        ' connects the save handler.
        AddHandler btnOK.Click, AddressOf btnOK_Click
    End Sub

    Private Sub FrmSetRiverSection_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing clears the shared frmSetRiv reference and drops the class and parameter tables.
        frmSetRiv = Nothing

        dblClass = Nothing
        dblSepValue = Nothing
        dblWidth = Nothing
        dblBSlope = Nothing
        dblSSlope = Nothing
        dblManning = Nothing
    End Sub
    ''' <summary>
    ''' These hold the flow-accumulation range read at Load; btnAdd accepts only thresholds strictly
    ''' inside it, and btnImp leaves them unchanged.
    ''' </summary>
    Dim dblMax, dblMin As Double
    ''' <summary>
    ''' Class boundaries in ascending order: element 0 is the minimum and the last element the
    ''' maximum, and class J covers dblClass(J) up to dblClass(J+1); class 0 is hillslope and every
    ''' higher class is a reach.
    ''' </summary>
    Dim dblClass() As Double
    ''' <summary>
    ''' btnAdd stores dblClass(J) + dblClass(J+1) at index J+1 for class J, so boundaries {0, 30,
    ''' 100} give 30 at index 1 and 130 at index 2.
    ''' </summary>
    Dim dblSepValue() As Double
    ''' <summary>
    ''' The four parameter arrays are indexed by class with one element per class, so each has one
    ''' element fewer than dblClass; element 0 belongs to the hillslope class.
    ''' </summary>
    Dim dblWidth() As Double ''河道底宽
    Dim dblBSlope() As Double '河道底坡
    Dim dblSSlope() As Double '河道侧坡
    Dim dblManning() As Double '曼宁系数
    Private Sub FrmSetRiverSection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim new_Raster As CRaster
        With DataGridView1
            .RowCount = 2
            .Rows(0).HeaderCell.Value = "1"
            .Rows(0).Cells(0).Value = "河段1"
            .Rows(0).Cells(2).Value = "1"

        End With
        ' Without a flow-accumulation raster the controls are disabled and the tables stay
        ' Nothing, so btnOK cannot be clicked and btnExp falls into its Catch.
        new_Raster = colRaster.Item("FlowAccumulation")
        If new_Raster Is Nothing Then
            MessageBox.Show("无累积流数据，无法进行河段划分操作。" & vbCrLf & "请先输入累积流数据")
            btnAdd.Enabled = False
            DataGridView1.Enabled = False
            btnOK.Enabled = False
            Exit Sub
        End If
        With new_Raster
            dblMax = .MaxValue
            dblMin = .MinValue
        End With
        ' Starts with a single class spanning the whole raster range and zero parameters; btnOK
        ' refuses to save until btnAdd or an import has split it.
        ReDim dblClass(1)
        ReDim dblSepValue(0)
        ReDim dblWidth(0)
        ReDim dblBSlope(0)
        ReDim dblSSlope(0)
        ReDim dblManning(0)
        dblClass(0) = dblMin
        dblClass(1) = dblMax
        dblWidth(0) = "0"
        dblBSlope(0) = "0"
        dblSSlope(0) = "0"
        dblManning(0) = "0"
        dblSepValue(0) = dblMin + dblMax
        With DataGridView1
            .Rows(0).Cells(1).Value = dblMin.ToString + "～" + dblMax.ToString
            .Rows(0).Cells(2).Value = "0"
            .Rows(0).Cells(3).Value = "0"
            .Rows(0).Cells(4).Value = "0"
            .Rows(0).Cells(5).Value = "0"
            .Rows(0).Cells(6).Value = "0"
        End With

    End Sub
    ReadOnly Property SectionValue() As Double
        Get
            ' Val parses the leading number and gives 0 for non-numeric text, so an empty box
            ' counts as 0 and is rejected whenever dblMin is at least 0.
            Return Val(txtSectionValue.Text)
        End Get
    End Property
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        If SectionValue <= dblMin Then
            MessageBox.Show("分类值太小，无法分类，请重新设置")
            Exit Sub
        End If
        If SectionValue >= dblMax Then
            MessageBox.Show("分类值太大，无法分类，请重新设置")
            Exit Sub
        End If
        Dim I, J As Integer
        Dim IDIndex As Integer

        I = 0
        J = 0
        I = UBound(dblClass)
        If I > 9 Then
            MessageBox.Show("本系统只支持10级分类")
            Exit Sub
        End If
        ' Finds the first boundary above the new value, whose index becomes the slot for the new
        ' boundary; an exact match is rejected so the boundaries stay strictly ascending.
        For J = 1 To I
            If SectionValue < dblClass(J) Then
                IDIndex = J
                Exit For
            ElseIf SectionValue = dblClass(J) Then
                MessageBox.Show("分类值已存在，请重新设置")
                Exit Sub
            End If
        Next J
        '如果找到的位置在最后，则不插入
        If J = I + 1 Then
            Exit Sub
        End If

        '插入分类值到分类表中 
        ReDim Preserve dblClass(I + 1)
        ReDim Preserve dblWidth(I)
        ReDim Preserve dblBSlope(I)
        ReDim Preserve dblSSlope(I)
        ReDim Preserve dblManning(I)
        ReDim dblSepValue(I + 1)
        ' Copies the maximum up one slot first, then shifts boundaries and parameters from IDIndex
        ' upward; e.g. {0, 100} with 30 gives IDIndex 1, the loop does not run, and the table
        ' becomes {0, 30, 100}.
        dblClass(I + 1) = dblClass(I)

        For J = I To IDIndex + 1 Step -1
            dblClass(J) = dblClass(J - 1)
            dblWidth(J) = dblWidth(J - 1)
            dblBSlope(J) = dblBSlope(J - 1)
            dblSSlope(J) = dblSSlope(J - 1)
            dblManning(J) = dblManning(J - 1)
        Next J
        ' The new boundary opens a class that takes its parameters from the four text boxes, while
        ' the class that started at the old dblClass(IDIndex) moves up one index with its own
        ' values.
        dblClass(IDIndex) = SectionValue
        dblWidth(IDIndex) = Val(TextBox1.Text)
        dblBSlope(IDIndex) = Val(TextBox2.Text)
        dblSSlope(IDIndex) = Val(TextBox3.Text)
        dblManning(IDIndex) = Val(TextBox4.Text)

        With DataGridView1
            ' One grid row is added per split, and every row is rewritten because all class
            ' indexes after IDIndex have moved.
            .Rows.Add(1)
            '添加坡面单元的数据
            J = 0
            .Rows(J).HeaderCell.Value = (J + 1).ToString
            .Rows(J).Cells(0).Value = "坡面单元"
            .Rows(J).Cells(1).Value = dblClass(J).ToString + "～" + dblClass(J + 1).ToString
            ' Row 0 is always the hillslope class, with code 2 and no channel values; reach rows
            ' get code 40 + J, the same codes btnOK writes to the grid.
            .Rows(J).Cells(2).Value = "2"
            .Rows(J).Cells(3).Value = "NoValueData"
            .Rows(J).Cells(4).Value = "NoValueData"
            .Rows(J).Cells(5).Value = "NoValueData"
            .Rows(J).Cells(6).Value = "NoValueData"

            ' dblSepValue(0) is not set in this pass, so after the reallocation above it stays 0.
            dblSepValue(J + 1) = dblClass(J) + dblClass(J + 1)

            For J = 1 To I
                .Rows(J).HeaderCell.Value = (J + 1).ToString
                .Rows(J).Cells(0).Value = "河段" + J.ToString
                .Rows(J).Cells(1).Value = dblClass(J).ToString + "～" + dblClass(J + 1).ToString
                .Rows(J).Cells(2).Value = (40 + J).ToString
                .Rows(J).Cells(3).Value = dblWidth(J).ToString
                .Rows(J).Cells(4).Value = dblBSlope(J).ToString
                .Rows(J).Cells(5).Value = dblSSlope(J).ToString
                .Rows(J).Cells(6).Value = dblManning(J).ToString
                dblSepValue(J + 1) = dblClass(J) + dblClass(J + 1)
            Next J
        End With


    End Sub

    ''' <summary>
    ''' Classes each valid flow-accumulation cell by dblClass and writes the channel grids: class 0
    ''' is hillslope (code 2, no channel values), class J a reach (code 40 + J, its values).
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' M <= 1 means the table still holds only the hillslope class, so there is no reach to
        ' write.
        Dim M As Integer = UBound(dblClass)
        If M <= 1 Then
            MessageBox.Show("尚未设置河道属性，请先设置河道属性", "保存提示")
            Exit Sub
        End If
        Dim keys() As String = {KeyRiverCell, KeyRivBWidthCell, KeyRivBSlopeCell, KeyRivSSlopeCell, KeyManning}
        Dim names() As String = {"河道单元", "河道底宽", "河道底坡", "河道边坡", "曼宁系数"}
        Dim accum As CRaster = colRaster.Item(KeyFlowAccumu)
        Dim dat() As Double = Nothing
        ' Each output grid starts as a copy of the accumulation data, so cells holding noValue
        ' keep noValue in all five grids.
        accum.Export(dat)
        Dim grids(4)() As Double
        Dim I, J, K As Integer
        For K = 0 To 4
            grids(K) = dat.Clone()
        Next
        For I = 0 To accum.nCols * accum.nRows - 1
            If dat(I) = accum.noValue Then Continue For
            J = 0
            ' J counts the inner boundaries the value reaches, capped at M - 1; with {0, 30, 100},
            ' 50 gives J = 1 and 10 gives J = 0, and a value above the last boundary still lands
            ' in the top class.
            While J < M - 1 AndAlso dat(I) >= dblClass(J + 1)
                J += 1
            End While
            ' Hillslope cells get code 2 and noValue in the four parameter grids; reach cells get
            ' code 40 + J and that class's parameters.
            If J = 0 Then
                grids(0)(I) = 2
                For K = 1 To 4
                    grids(K)(I) = accum.noValue
                Next
            Else
                grids(0)(I) = 40 + J
                grids(1)(I) = dblWidth(J)
                grids(2)(I) = dblBSlope(J)
                grids(3)(I) = dblSSlope(J)
                grids(4)(I) = dblManning(J)
            End If
        Next
        For K = 0 To 4
            ' Each grid goes into a clone of the accumulation raster, replaces any raster already
            ' stored under the same key, and is also written to the parameter folder.
            Dim newRaster As CRaster = accum.Clone()
            newRaster.Key = keys(K)
            newRaster.CRasterName = names(K)
            newRaster.Import(grids(K))
            If colRaster.Item(keys(K)) IsNot Nothing Then colRaster.Remove(keys(K))
            colRaster.Add(newRaster)
            newRaster.Export(strParamFol & "\para" & keys(K) & FASC)
        Next
        ' Accum_Num receives the lowest reach threshold, the accumulation value at which cells
        ' stop being hillslope.
        Accum_Num = dblClass(1)
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub txtSectionValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSectionValue.TextChanged
        '默认重写属性数值
        TextBox1.Text = "50"
        TextBox2.Text = "0.03"
        TextBox3.Text = "30"
        TextBox4.Text = "0.025"
    End Sub

    Private Sub btnExp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExp.Click
        '判断数据格式是否正确
        Dim I As Integer
        Dim M As Integer
        I = 0
        Dim strFilePath As String = Nothing
        Dim IDindex As Integer
        Try
            ' With no class table yet (no flow accumulation at Load), UBound fails into the Catch.
            M = UBound(dblClass)
            If M <= 1 Then
                MessageBox.Show("尚未设置河道属性，请先设置河道属性", "保存提示")
                Exit Sub
            End If
            IDindex = -1
            With SaveFileDialog1
                .Filter = "Text Files(*.txt)|*.txt|All Files(*.*)|*.*"
                .FilterIndex = 1
                .Title = "保存数据"
                If .ShowDialog() = DialogResult.OK Then
                    strFilePath = SaveFileDialog1.FileName
                    Using swItem As New IO.StreamWriter(strFilePath, False)
                        'Open File for writing
                        swItem.WriteLine(M.ToString)
                        swItem.WriteLine("ID" & vbTab & "Class" & vbTab & "SepValue" & vbTab & "Width" & vbTab & "SSlope" & vbTab & "BSlope" & vbTab & "Manning")
                        swItem.WriteLine("0" & vbTab & dblClass(0).ToString & vbTab & dblSepValue(0))

                        For I = 1 To M - 1
                            ' Columns go Width, SSlope, BSlope, Manning, which is the order btnImp
                            ' reads back.
                            swItem.WriteLine(I.ToString & vbTab & dblClass(I).ToString & vbTab & dblSepValue(I).ToString & vbTab & dblWidth(I).ToString & vbTab & dblSSlope(I).ToString & vbTab & dblBSlope(I).ToString & vbTab & dblManning(I).ToString)
                        Next
                        swItem.WriteLine(I.ToString & vbTab & dblClass(I).ToString & vbTab & dblSepValue(I))

                        swItem.Close()
                        swItem.Dispose()
                    End Using
                End If
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "保存提示")
        End Try
    End Sub

    Private Sub btnImp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImp.Click
        Dim M As Integer
        M = 0

        Dim strFilePath As String = Nothing
        Try

            If MessageBox.Show("注意：导入新数据将覆盖原有数据" & vbCrLf & "是否继续导入数据(是\否）", "导入数据", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then Exit Sub
            With OpenFileDialog1
                .Filter = "Text Files(*.txt)|*.txt|All Files(*.*)|*.*"
                .FilterIndex = 1
                .Title = Me.Text
                .FileName = Nothing
            End With
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

                strFilePath = OpenFileDialog1.FileName

                Dim M1 As Integer
                Using srrItem As New IO.StreamReader(strFilePath)

                    If srrItem Is Nothing Then Exit Sub
                    Dim strRead As String = Nothing '从记事本中读取的一行数据

                    Dim temp() As String
                    ' The first line holds the last boundary index, so M1 is the number of reach
                    ' classes; the arrays are sized from it and trimmed to the rows actually read
                    ' below.
                    M1 = CInt(Val(srrItem.ReadLine) - 1)
                    ReDim dblClass(M1 + 1)
                    ReDim dblSepValue(M1 + 1)
                    ReDim dblWidth(M1)
                    ReDim dblBSlope(M1)
                    ReDim dblSSlope(M1)
                    ReDim dblManning(M1)
                    ReDim temp(0)

                    ' Skips the header line; row 0 then supplies the minimum and its SepValue,
                    ' read from temp by position and converted implicitly to Double.
                    srrItem.ReadLine()
                    strRead = srrItem.ReadLine()
                    modMethod.ReplaceBlank(strRead, temp)
                    dblClass(0) = temp(1)
                    dblSepValue(0) = temp(2)

                    While Not srrItem.EndOfStream

                        strRead = srrItem.ReadLine()
                        If strRead IsNot Nothing Then
                            modMethod.ReplaceBlank(strRead, temp)
                            M = M + 1
                            ' Only rows with seven or more fields carry parameters, so the closing
                            ' boundary row sets just the class and SepValue; more rows than the
                            ' first line announced raise an index error that the Catch reports.
                            If UBound(temp) >= 6 Then
                                dblWidth(M) = temp(3)
                                dblSSlope(M) = temp(4)
                                dblBSlope(M) = temp(5)
                                dblManning(M) = temp(6)
                            End If
                            dblClass(M) = temp(1)
                            dblSepValue(M) = temp(2)
                            strRead = Nothing
                        End If
                    End While
                    ' M counts the rows after row 0, so the class table keeps M + 1 boundaries and
                    ' each parameter array keeps M elements, one per class.
                    ReDim Preserve dblClass(M)
                    ReDim Preserve dblSepValue(M)
                    ReDim Preserve dblWidth(M - 1)
                    ReDim Preserve dblBSlope(M - 1)
                    ReDim Preserve dblSSlope(M - 1)
                    ReDim Preserve dblManning(M - 1)

                    srrItem.Close()
                    srrItem.Dispose()
                End Using

                Dim I As Integer
                With DataGridView1
                    ' The grid is rebuilt from M1, the count in the file's first line, with the
                    ' same labels and codes that btnAdd uses.
                    .RowCount = M1 + 2
                    '添加坡面单元的数据
                    I = 0
                    .Rows(I).HeaderCell.Value = (I + 1).ToString
                    .Rows(I).Cells(0).Value = "坡面单元"
                    .Rows(I).Cells(1).Value = dblClass(I).ToString + "～" + dblClass(I + 1).ToString
                    .Rows(I).Cells(2).Value = "2"
                    .Rows(I).Cells(3).Value = "NoValueData"
                    .Rows(I).Cells(4).Value = "NoValueData"
                    .Rows(I).Cells(5).Value = "NoValueData"
                    .Rows(I).Cells(6).Value = "NoValueData"

                    For I = 1 To M1
                        .Rows(I).HeaderCell.Value = (I + 1).ToString
                        .Rows(I).Cells(0).Value = "河段" + I.ToString
                        .Rows(I).Cells(1).Value = dblClass(I).ToString + "～" + dblClass(I + 1).ToString
                        .Rows(I).Cells(2).Value = (40 + I).ToString

                        .Rows(I).Cells(3).Value = dblWidth(I).ToString
                        .Rows(I).Cells(4).Value = dblBSlope(I).ToString
                        .Rows(I).Cells(5).Value = dblSSlope(I).ToString
                        .Rows(I).Cells(6).Value = dblManning(I).ToString
                    Next I
                End With
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "导入数据")
        End Try

    End Sub
End Class
