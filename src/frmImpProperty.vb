Imports System.IO
Imports System.IO.StreamReader
Imports ZENTALIX.LMS.modDefine

Public Class frmImpProperty
    ''' <summary>
    ''' Set True only while btnDistribute_Click runs the distribution, and set back to False
    ''' afterwards.
    ''' </summary>
    Private bRunning As Boolean = False
    ''' <summary>
    ''' Column headers for the four river fields, in the order ImportRiverProperty reads them from
    ''' each line.
    ''' </summary>
    Private arrRivProperty As String() = New String() {"ID", "Width", "SSlope", "BSlope"}
    ''' <summary>
    ''' Selects which table the form handles; every Select Case in the form branches on it.
    ''' </summary>
    Public Enum eImportDataType
        eLanduse = 0
        eSoilType = 1
        eRiverNet = 2
    End Enum
    ''' <summary>
    ''' Set by SetControl; the import, save, reload, export and distribute handlers all dispatch on
    ''' it, so until SetControl runs they act on the default value eLanduse.
    ''' </summary>
    Private ImpDataType As eImportDataType

    ''' <summary>
    ''' Import, export and the grid loaders treat the last element as spare: import leaves UBound
    ''' equal to the classes read, export writes UBound+1 records, and the loaders display indices 0
    ''' to UBound-1 only.
    ''' </summary>
    Private LanduseProperty As stLanduseProperty()
    Private SoiltypeProperty As stSoilTypeProperty()
    ''' <summary>
    ''' Filled only by ImportRiverProperty; its UBound equals the river count from the file's first
    ''' line.
    ''' </summary>
    Private RiverProperty As stChannelProperty()
    ''' <summary>
    ''' Returns -1 when the needed raster is missing from colRaster, otherwise 1. For land use and
    ''' soil type the grid gets one row per class value from the raster's value table, skipping
    ''' vValue(0), with default parameters; a table whose UBound is 3 gives rows 0 to 2 for
    ''' vValue(1) to vValue(3) and an empty fourth row. The river case only sets headers, and its
    ''' SaveEdit call then opens a file dialog at once.
    ''' </summary>
    Public Function SetControl(Optional ByVal ImpType As eImportDataType = eImportDataType.eLanduse) As Integer
        ' bSet records whether ImpType matched one of the three cases.
        Dim strProperty As String, bSet As Boolean = False
        Dim iRClp As CRaster
        Dim iCount As Integer, iValue() As Integer, vValue() As Double
        ' One-element starting arrays for GetValueTable to fill.
        ReDim vValue(0)
        ReDim iValue(0)
        ImpDataType = ImpType
        Select Case ImpDataType
            Case eImportDataType.eLanduse
                With DataGridView1
                    .ColumnCount = 7
                    .RowCount = 10
                    Dim iIndex = 0
                    For iIndex = 0 To 6
                        .Columns(iIndex).HeaderText = LUProp(iIndex)
                    Next
                    ' The code treats a Nothing from colRaster.Item as a missing raster.
                    iRClp = colRaster.Item("Landuse")
                    If iRClp Is Nothing Then
                        MessageBox.Show("无土地利用数据，请先输入土地利用数据")
                        Return -1
                    End If
                    iRClp.GetValueTable(vValue, iValue)
                    ' UBound is both the last class index and the class count, since entry 0 is
                    ' not shown.
                    iCount = UBound(vValue)
                    ' The row after the last class is left empty.
                    .RowCount = iCount + 1
                    For iIndex = 1 To iCount
                        .Rows(iIndex - 1).Cells(0).Value = vValue(iIndex)
                        ' The default name is the prefix plus the class value, e.g. Land3 for
                        ' value 3; columns 2 to 6 take the LUPropValue entries of the same index.
                        .Rows(iIndex - 1).Cells(1).Value = "Land" & vValue(iIndex).ToString()
                        .Rows(iIndex - 1).Cells(2).Value = LUPropValue(2).ToString
                        .Rows(iIndex - 1).Cells(3).Value = LUPropValue(3).ToString
                        .Rows(iIndex - 1).Cells(4).Value = LUPropValue(4).ToString
                        .Rows(iIndex - 1).Cells(5).Value = LUPropValue(5).ToString
                        .Rows(iIndex - 1).Cells(6).Value = LUPropValue(6).ToString
                    Next
                    bSet = True
                    .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
                End With
                strProperty = "导入土地利用参数初始值"
            Case eImportDataType.eSoilType
                With DataGridView1
                    .ColumnCount = 7
                    .RowCount = 10
                    Dim iIndex = 0
                    For iIndex = 0 To 6
                        .Columns(iIndex).HeaderText = STProp(iIndex)
                    Next
                    iRClp = colRaster.Item("Soiltype")
                    If iRClp Is Nothing Then
                        MessageBox.Show("无土壤类型数据，请先输入土壤类型数据")
                        Return -1
                    End If
                    iRClp.GetValueTable(vValue, iValue)
                    iCount = UBound(vValue)
                    .RowCount = iCount + 1
                    For iIndex = 1 To iCount
                        .Rows(iIndex - 1).Cells(0).Value = vValue(iIndex)
                        .Rows(iIndex - 1).Cells(1).Value = "Soil" & vValue(iIndex).ToString()
                        .Rows(iIndex - 1).Cells(2).Value = STPropValue(2).ToString
                        .Rows(iIndex - 1).Cells(3).Value = STPropValue(3).ToString
                        .Rows(iIndex - 1).Cells(4).Value = STPropValue(4).ToString
                        .Rows(iIndex - 1).Cells(5).Value = STPropValue(5).ToString
                        .Rows(iIndex - 1).Cells(6).Value = STPropValue(6).ToString
                    Next
                    bSet = True
                    .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
                End With
                strProperty = "导入土壤类型参数初始值"
            Case eImportDataType.eRiverNet
                With DataGridView1
                    .ColumnCount = 4
                    .RowCount = 10
                    Dim iIndex = 0
                    For iIndex = 0 To 3
                        .Columns(iIndex).HeaderText = arrRivProperty(iIndex)
                    Next
                    .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
                    bSet = True
                End With
                strProperty = "导入河网属性参数初始值"
        End Select
        ' bSet stays False only for a type outside the three cases; then import, distribute and
        ' the context menu are disabled and nothing is saved.
        If bSet = False Then
            btnImp.Enabled = False
            btnDistribute.Enabled = False
            ContextMenuStrip1.Enabled = False
        Else
            ' Copies the freshly built grid into the form's array so the array matches what is
            ' displayed; for rivers this opens the file dialog instead.
            SaveEdit()
        End If
        Return 1
    End Function

#Region "Riverowder"
    ''' <summary>
    ''' Expected file layout: a count line, one skipped header line, then one '|'-separated record
    ''' per river holding ID, width, SSlope and BSlope. For a first line of 3 the array gets indices
    ''' 0 to 3 and reading stops after the third record; a shorter file leaves the rest at defaults.
    ''' Val turns missing or non-numeric text into 0.
    ''' </summary>
    Private Sub ImportRiverProperty(ByVal strFiles As String)

        ' VB string comparison treats an empty path as equal to Nothing, so a cancelled dialog
        ' also exits here.
        If strFiles = Nothing Then
            Exit Sub
        Else

            ' The StreamReader constructor throws on a missing file; the exception reaches the
            ' caller's Catch.
            Dim sr As StreamReader = New StreamReader(strFiles)
            Try
                If sr Is Nothing Then Exit Sub


                Dim iRiverNum As Integer, strLine As String, strLineField() As String, iLoop As Integer
                strLine = Nothing
                ' A count of 0 still reads one record into slot 0, because the count check comes
                ' after the store.
                iRiverNum = Val(sr.ReadLine())
                ReDim RiverProperty(iRiverNum)
                ' Skips the header line.
                sr.ReadLine()
                strLine = sr.ReadLine()
                Do Until strLine Is Nothing
                    If Not strLine Is Nothing Then
                        ' A line with fewer than four fields throws IndexOutOfRangeException,
                        ' which reaches the caller's Catch.
                        strLineField = Split(strLine, "|")
                        RiverProperty(iLoop).ID = Val(strLineField(0))
                        RiverProperty(iLoop).width = Val(strLineField(1))
                        RiverProperty(iLoop).sslope = Val(strLineField(2))
                        RiverProperty(iLoop).bslope = Val(strLineField(3))
                        iLoop += 1
                        ' Stops at the declared count even if more lines follow.
                        If iLoop >= iRiverNum Then Exit Do
                        strLine = Nothing
                    End If
                    strLine = sr.ReadLine()

                Loop

            Finally
                If Not sr Is Nothing Then sr.Dispose()

            End Try
        End If

    End Sub
    ''' <summary>
    ''' Loads a river file the user picks and shows it. The ComboBox gets one entry per river,
    ''' numbered from 1, and the grid becomes four rows (ID, width, SSlope, BSlope) holding the
    ''' first river's values in column 1. Nothing is shown when the count is 0 or the dialog is
    ''' cancelled; any exception, such as one from a bad file, is only reported.
    ''' </summary>
    Private Sub PutRiverPropertyIntoDataGrid()
        Try
            Dim strImpFiles As String = Nothing
            Dim iReturn As Integer
            With OpenFileDialog1
                .Filter = "Text Files(*.txt)|*.txt|All Files(*.*)|*.*"
                .FilterIndex = 1
                .Title = Me.Text
                .FileName = Nothing
            End With
            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                strImpFiles = OpenFileDialog1.FileName
                ImportRiverProperty(strImpFiles)
                ' Equals the count from the file's first line, because ImportRiverProperty sizes
                ' the array to that count.
                iReturn = UBound(RiverProperty)

                If iReturn > 0 Then
                    Dim iIndex As Integer
                    ComboBox1.Items.Clear()
                    For iIndex = 0 To iReturn - 1
                        ComboBox1.Items.Add("河段 " & iIndex + 1)
                    Next
                    With DataGridView1
                        .RowCount = 4
                        .ColumnCount = 2
                        ' Row headers 1 to 4 number the fields in arrRivProperty order.
                        For iIndex = 0 To 3
                            .Rows(iIndex).HeaderCell.Value = (iIndex + 1).ToString
                        Next
                        'River number
                        iIndex = 0
                        .Rows(0).Cells(1).Value = RiverProperty(iIndex).ID
                        .Rows(1).Cells(1).Value = RiverProperty(iIndex).width
                        .Rows(2).Cells(1).Value = RiverProperty(iIndex).sslope
                        .Rows(3).Cells(1).Value = RiverProperty(iIndex).bslope
                        .RowHeadersVisible = True
                        .AutoResizeColumns(DataGridViewAutoSizeColumnsMode.ColumnHeader)
                    End With
                End If
            End If
        Catch ex As Exception
            ' Reports failures such as an unreadable file or too few fields instead of letting
            ' them leave the form.
            MessageBox.Show(ex.Message, ex.Source)
        End Try

    End Sub
#End Region
#Region "Landusing"
    ''' <summary>
    ''' Reads the layout ExportLanduseProperty writes: a count line, a header line, then seven
    ''' fields per class (ID, name, Fper, Iu, LAI, v, n). nLP returns the declared count. Example: a
    ''' file written from a five-class array has count 6 and six records. The five named records
    ''' fill slots 0 to 4, the sixth ends reading, and ReDim Preserve(5) restores the same shape
    ''' with its spare last element.
    ''' </summary>
    Private Sub ImportLanduseProperty(ByVal strFiles As String, ByRef LanduseProper As stLanduseProperty(), _
                                        ByRef nLP As Integer)
        If strFiles = Nothing Then
            Exit Sub
        Else
            Dim sr As StreamReader = New StreamReader(strFiles)
            Try
                If sr Is Nothing Then Exit Sub
                Dim strLine As String, strLineField() As String, iLoop As Integer
                strLine = Nothing
                ' For a count of 0 the loop still stores the first named row, because the count
                ' check follows the store.
                nLP = Val(sr.ReadLine())
                ReDim LanduseProper(nLP)
                ' ReplaceBlank refills this array for each line.
                ReDim strLineField(0)
                ' Skips the header line.
                sr.ReadLine()
                strLine = sr.ReadLine()
                Do Until strLine Is Nothing


                    ReplaceBlank(strLine, strLineField)
                    ' The empty record that export writes last has a blank name, which the split
                    ' drops, so it has fewer than seven fields; it ends the table.
                    If UBound(strLineField) < 6 Then Exit Do
                    With LanduseProper(iLoop)

                        .ID = Val(strLineField(0))
                        .Name = strLineField(1)

                        .Fper = Val(strLineField(2))
                        .Iu = Val(strLineField(3))
                        .LAI = Val(strLineField(4))
                        .v = Val(strLineField(5))
                        .n = Val(strLineField(6))
                        ' Reading stops after nLP named rows, at the empty record or at end of
                        ' file.
                        If Not .Name Is Nothing Then iLoop += 1
                    End With
                    ' Exits once the declared count of named rows is reached, even if more lines
                    ' follow.
                    If iLoop >= nLP Then Exit Do
                    strLine = sr.ReadLine()

                Loop
                ' Trims the array to iLoop+1 elements; the last element is slot iLoop, which is
                ' normally left at its defaults.
                ReDim Preserve LanduseProper(iLoop)
            Finally
                If Not sr Is Nothing Then sr.Dispose()

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Writes the array in the layout ImportLanduseProperty reads, returning 1 on success and -1
    ''' for an empty path. Fields are tab-separated, and String.Concat writes a Nothing name as
    ''' empty text. Any existing file content is replaced, since append is False.
    ''' </summary>
    Private Function ExportLanduseProperty(ByVal strFiles As String, ByVal LanduseProper As stLanduseProperty()) As Integer
        If strFiles = Nothing Then
            Return -1
        Else
            Dim sw As StreamWriter = New StreamWriter(strFiles, False)
            Try
                If sw Is Nothing Then Return -1
                Dim strLine As String = Nothing, iLP_UB As Integer, iLoop As Integer
                iLP_UB = UBound(LanduseProper)
                ' The count is UBound+1, so the spare last element is written as well; an array
                ' with UBound 5 (five classes plus the spare) writes 6 here and then six records.
                sw.WriteLine(iLP_UB + 1)
                strLine = LUProp(0)
                For iLoop = 1 To 6
                    strLine = strLine & vbTab & LUProp(iLoop)
                Next
                sw.WriteLine(strLine)
                For iLoop = 0 To iLP_UB
                    strLine = Nothing
                    With LanduseProper(iLoop)
                        Dim stArray() As String = {.ID.ToString, vbTab, .Name, vbTab, _
                                                    .Fper.ToString, vbTab, .Iu.ToString, vbTab, _
                                                    .LAI.ToString, vbTab, .v.ToString, vbTab, _
                                                    .n.ToString}
                        strLine = String.Concat(stArray)
                    End With
                    sw.WriteLine(strLine)
                Next
                ' Close flushes the text before Finally disposes the writer; disposing an already
                ' closed writer has no further effect.
                sw.Close()
                Return 1
            Finally
                If Not sw Is Nothing Then sw.Dispose()
            End Try
        End If
    End Function
    ''' <summary>
    ''' Shows indices 0 to UBound-1, so the spare last element is not displayed. SaveType adds that
    ''' many extra empty rows, and cmnuAdd_Click passes 1. Example: UBound 5 with SaveType 0 gives
    ''' RowCount 6, with rows 0 to 4 filled and row 5 empty. An array with UBound 0 or less leaves
    ''' the grid untouched.
    ''' </summary>
    Private Sub PutLandusePropertyIntoDataGrid(ByVal LanduseProper As stLanduseProperty(), Optional ByVal SaveType As Integer = 0)

        Try
            Dim nLanduseProper As Integer = UBound(LanduseProper)
            If nLanduseProper > 0 Then
                Dim iIndex As Integer
                With DataGridView1
                    ' The classes and the new-row line, as SetControl lays them out.
                    .RowCount = nLanduseProper + SaveType + 1
                    .ColumnCount = 7
                    For iIndex = 0 To nLanduseProper - 1
                        .Rows(iIndex).Cells(0).Value = LanduseProper(iIndex).ID.ToString
                        .Rows(iIndex).Cells(1).Value = LanduseProper(iIndex).Name
                        .Rows(iIndex).Cells(2).Value = LanduseProper(iIndex).Fper.ToString
                        .Rows(iIndex).Cells(3).Value = LanduseProper(iIndex).Iu.ToString
                        .Rows(iIndex).Cells(4).Value = LanduseProper(iIndex).LAI.ToString
                        .Rows(iIndex).Cells(5).Value = LanduseProper(iIndex).v.ToString
                        .Rows(iIndex).Cells(6).Value = LanduseProper(iIndex).n.ToString
                    Next
                    .RowHeadersVisible = True
                    .AutoResizeColumns(DataGridViewAutoSizeColumnsMode.ColumnHeader)
                End With

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.Source)
        End Try
    End Sub
    ''' <summary>
    ''' Copies the grid back into the array, one element per remaining row. Rows whose ID cell is
    ''' empty are removed from the grid first. The add-row, if the grid has one, is kept and
    ''' counted, so it ends as the last element with default values. Val reads non-numeric cell text
    ''' as 0.
    ''' </summary>
    Private Sub PutDataGridIntoLanduseProperty(ByRef LanduseProper As stLanduseProperty())

        Try
            Dim iLP_UB As Integer, iIndex As Integer
            With DataGridView1


                iLP_UB = .RowCount - 1
                ' ToList takes a snapshot, so rows can be removed from the grid while looping.
                For Each row As DataGridViewRow In .Rows.Cast(Of DataGridViewRow).ToList()
                    ' And evaluates both sides; the uncommitted add-row cannot be removed from a
                    ' DataGridView, so it is skipped.
                    If row.Cells(0).Value Is Nothing And row.IsNewRow = False Then
                        iLP_UB -= 1
                        .Rows.Remove(row)
                    End If
                Next
                ReDim LanduseProper(iLP_UB)
                For iIndex = 0 To iLP_UB
                    ' Rows that still have no ID leave their element at default values.
                    If Not .Rows(iIndex).Cells(0).Value Is Nothing Then
                        LanduseProper(iIndex).ID = Val(.Rows(iIndex).Cells(0).Value)
                        LanduseProper(iIndex).Name = .Rows(iIndex).Cells(1).Value
                        LanduseProper(iIndex).Fper = Val(.Rows(iIndex).Cells(2).Value)
                        LanduseProper(iIndex).Iu = Val(.Rows(iIndex).Cells(3).Value)
                        LanduseProper(iIndex).LAI = Val(.Rows(iIndex).Cells(4).Value)
                        LanduseProper(iIndex).v = Val(.Rows(iIndex).Cells(5).Value)
                        LanduseProper(iIndex).n = Val(.Rows(iIndex).Cells(6).Value)
                    End If
                Next
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.Source)
        End Try

    End Sub

#End Region

#Region "SoilTyping"
    ''' <summary>
    ''' Same layout and stopping rules as ImportLanduseProperty, with the soil fields Zs, Csat, Cfc,
    ''' Ks and b in columns 2 to 6; nSP returns the declared count.
    ''' </summary>
    Private Sub ImportSoiltypeProperty(ByVal strFiles As String, ByRef SoiltypeProper As stSoilTypeProperty(), _
                                        ByRef nSP As Integer)
        If strFiles = Nothing Then
            Exit Sub
        Else
            Dim sr As StreamReader = New StreamReader(strFiles)
            Try
                If sr Is Nothing Then Exit Sub
                Dim strLine As String, strLineField() As String, iLoop As Integer
                strLine = Nothing
                nSP = Val(sr.ReadLine())
                ReDim SoiltypeProper(nSP)
                ReDim strLineField(0)
                sr.ReadLine()
                strLine = sr.ReadLine()
                Do Until strLine Is Nothing


                    ReplaceBlank(strLine, strLineField)
                    ' A line split into fewer than seven fields ends the table, as in the land-use
                    ' import.
                    If UBound(strLineField) < 6 Then Exit Do
                    With SoiltypeProper(iLoop)

                        .ID = Val(strLineField(0))
                        .Name = strLineField(1)

                        .Zs = Val(strLineField(2))
                        .Csat = Val(strLineField(3))
                        .Cfc = Val(strLineField(4))
                        .Ks = Val(strLineField(5))
                        .b = Val(strLineField(6))
                        ' A row without a name is not counted, so the next line overwrites the
                        ' same slot.
                        If Not .Name Is Nothing Then iLoop += 1
                    End With
                    If iLoop >= nSP Then Exit Do
                    strLine = sr.ReadLine()

                Loop
                ' UBound becomes the number of named rows read, keeping the spare last element.
                ReDim Preserve SoiltypeProper(iLoop)
            Finally
                If Not sr Is Nothing Then sr.Dispose()

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Soil counterpart of ExportLanduseProperty: it writes a count line of UBound+1, the STProp
    ''' header, and tab-separated records including the spare last element. It returns 1, or -1 for
    ''' an empty path.
    ''' </summary>
    Private Function ExportSoiltypeProperty(ByVal strFiles As String, ByVal SoiltypeProper As stSoilTypeProperty()) As Integer
        If strFiles = Nothing Then
            Return -1
        Else
            Dim sw As StreamWriter = New StreamWriter(strFiles, False)
            Try

                If sw Is Nothing Then Return -1

                Dim strLine As String = Nothing, iSP_UB As Integer, iLoop As Integer
                iSP_UB = UBound(SoiltypeProper)
                sw.WriteLine(iSP_UB + 1)
                strLine = STProp(0)
                For iLoop = 1 To 6
                    strLine = strLine & vbTab & STProp(iLoop)
                Next
                sw.WriteLine(strLine)
                For iLoop = 0 To iSP_UB
                    strLine = Nothing
                    With SoiltypeProper(iLoop)
                        Dim stArray() As String = {.ID.ToString, vbTab, .Name, vbTab, _
                                                    .Zs.ToString, vbTab, .Csat.ToString, vbTab, _
                                                    .Cfc.ToString, vbTab, .Ks.ToString, vbTab, _
                                                    .b.ToString}
                        strLine = String.Concat(stArray)
                    End With
                    sw.WriteLine(strLine)
                Next
                ' Close flushes the text before Finally disposes the writer.
                sw.Close()
                Return 1
            Finally


                If Not sw Is Nothing Then sw.Dispose()
            End Try
        End If
    End Function
    ''' <summary>
    ''' Soil counterpart of PutLandusePropertyIntoDataGrid: RowCount is UBound+SaveType+1 and
    ''' indices 0 to UBound-1 are shown; a UBound of 0 or less leaves the grid unchanged.
    ''' </summary>
    Private Sub PutSoiltypePropertyIntoDataGrid(ByVal SoiltypeProper As stSoilTypeProperty(), _
                                                Optional ByVal SaveType As Integer = 0)
        Try
            Dim nSP_UB As Integer = UBound(SoiltypeProper)
            If nSP_UB > 0 Then
                Dim iIndex As Integer
                With DataGridView1
                    .RowCount = nSP_UB + SaveType + 1
                    .ColumnCount = 7
                    For iIndex = 0 To nSP_UB - 1
                        .Rows(iIndex).Cells(0).Value = SoiltypeProper(iIndex).ID.ToString
                        .Rows(iIndex).Cells(1).Value = SoiltypeProper(iIndex).Name
                        .Rows(iIndex).Cells(2).Value = SoiltypeProper(iIndex).Zs.ToString
                        .Rows(iIndex).Cells(3).Value = SoiltypeProper(iIndex).Csat.ToString
                        .Rows(iIndex).Cells(4).Value = SoiltypeProper(iIndex).Cfc.ToString
                        .Rows(iIndex).Cells(5).Value = SoiltypeProper(iIndex).Ks.ToString
                        .Rows(iIndex).Cells(6).Value = SoiltypeProper(iIndex).b.ToString
                    Next
                    .RowHeadersVisible = True
                    .AutoResizeColumns(DataGridViewAutoSizeColumnsMode.ColumnHeader)
                End With
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.Source)
        End Try
    End Sub
    ''' <summary>
    ''' Soil counterpart of PutDataGridIntoLanduseProperty: rows with an empty ID, other than the
    ''' add-row, are deleted from the grid, then the array is rebuilt with one element per remaining
    ''' row.
    ''' </summary>
    Private Sub PutDataGridIntoSoiltypeProperty(ByRef SoiltypeProper As stSoilTypeProperty())
        Try
            Dim nSP_UB As Integer, iIndex As Integer
            With DataGridView1
                nSP_UB = .RowCount - 1
                ' Iterates over a copy, since removing from Rows while enumerating it would
                ' invalidate the loop.
                For Each row As DataGridViewRow In .Rows.Cast(Of DataGridViewRow).ToList()
                    If row.Cells(0).Value Is Nothing And row.IsNewRow = False Then
                        nSP_UB -= 1
                        .Rows.Remove(row)
                    End If
                Next
                ReDim SoiltypeProper(nSP_UB)
                For iIndex = 0 To nSP_UB
                    If Not .Rows(iIndex).Cells(0).Value Is Nothing Then
                        SoiltypeProper(iIndex).ID = Val(.Rows(iIndex).Cells(0).Value)
                        SoiltypeProper(iIndex).Name = .Rows(iIndex).Cells(1).Value
                        SoiltypeProper(iIndex).Zs = Val(.Rows(iIndex).Cells(2).Value)
                        SoiltypeProper(iIndex).Csat = Val(.Rows(iIndex).Cells(3).Value)
                        SoiltypeProper(iIndex).Cfc = Val(.Rows(iIndex).Cells(4).Value)
                        SoiltypeProper(iIndex).Ks = Val(.Rows(iIndex).Cells(5).Value)
                        SoiltypeProper(iIndex).b = Val(.Rows(iIndex).Cells(6).Value)
                    End If
                Next
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.Source)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Replaces the current table from a file after a Yes/No confirmation, without consulting
    ''' unsaved grid edits. When the dialog is cancelled the path stays Nothing, the import returns
    ''' at once, and the grid is redrawn from the unchanged array, which drops unsaved edits. For
    ''' rivers the file is only read into RiverProperty, and the grid is not redrawn here.
    ''' </summary>
    Private Sub btnImp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImp.Click
        Dim iReturn As Integer
        Dim strImpFiles As String = Nothing
        Try
            If MessageBox.Show("注意：导入新数据将覆盖原有数据" & vbCrLf & "是否继续导入数据(是\否）", _
                                "导入数据", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then Exit Sub

            With OpenFileDialog1
                .Filter = "Text Files(*.txt)|*.txt|All Files(*.*)|*.*"
                .FilterIndex = 1
                .Title = Me.Text
                .FileName = Nothing
            End With
            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                strImpFiles = OpenFileDialog1.FileName


            End If

            Select Case ImpDataType
                Case eImportDataType.eLanduse
                    ' iReturn receives the declared count from the file's first line.
                    ImportLanduseProperty(strImpFiles, LanduseProperty, iReturn)
                    PutLandusePropertyIntoDataGrid(LanduseProperty)
                Case eImportDataType.eSoilType
                    ImportSoiltypeProperty(strImpFiles, SoiltypeProperty, iReturn)
                    PutSoiltypePropertyIntoDataGrid(SoiltypeProperty)
                Case eImportDataType.eRiverNet
                    ImportRiverProperty(strImpFiles)
            End Select

        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.Source)
        End Try
    End Sub
    ''' <summary>
    ''' Grid to array for land use and soil type; for rivers it instead runs
    ''' PutRiverPropertyIntoDataGrid, which asks for a file.
    ''' </summary>
    Private Sub SaveEdit()
        Select Case ImpDataType
            Case eImportDataType.eLanduse
                PutDataGridIntoLanduseProperty(LanduseProperty)
            Case eImportDataType.eSoilType
                PutDataGridIntoSoiltypeProperty(SoiltypeProperty)
            Case eImportDataType.eRiverNet
                PutRiverPropertyIntoDataGrid()
        End Select
    End Sub
    ''' <summary>
    ''' Array to grid, discarding unsaved grid edits; SaveType is passed through to the loader as
    ''' the number of extra empty rows.
    ''' </summary>
    Private Sub SetDataGrid(Optional ByVal SaveType As Integer = 0)
        Select Case ImpDataType
            Case eImportDataType.eLanduse
                PutLandusePropertyIntoDataGrid(LanduseProperty, SaveType)
            Case eImportDataType.eSoilType
                PutSoiltypePropertyIntoDataGrid(SoiltypeProperty, SaveType)
            Case eImportDataType.eRiverNet
                PutLandusePropertyIntoDataGrid(LanduseProperty)
        End Select
    End Sub

    ''' <summary>
    ''' Clears the shared frmImpPro reference when the form closes.
    ''' </summary>
    Private Sub frmImpProperty_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        frmImpPro = Nothing
    End Sub

    ''' <summary>
    ''' Switches to edit mode: it shows the editing menu items, hides Start, and lets a keystroke or
    ''' F2 begin a cell edit. bEditChanged is set here, so stopping, exporting or distributing will
    ''' ask about saving even if no cell changed.
    ''' </summary>
    Private Sub cmnuStartEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuStartEdit.Click
        DataGridView1.BeginEdit(True)
        cmnuStartEdit.Visible = False
        cmnuAdd.Visible = True
        cmnuClear.Visible = True
        cmnuDel.Visible = True
        cmnuSaveEdit.Visible = True
        cmnuStopEdit.Visible = True
        DataGridView1.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        bEditChanged = True
    End Sub

    ''' <summary>
    ''' Leaves edit mode. With pending changes, Yes copies the grid to the array through SaveEdit
    ''' and No reloads the grid from the array through SetDataGrid. The grid then returns to
    ''' EditProgrammatically, so the user can no longer type into cells.
    ''' </summary>
    Private Sub cmnuStopEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuStopEdit.Click
        If bEditChanged Then
            If MessageBox.Show("是否保存修改？（是/否）", "确认修改", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                SaveEdit()
            Else
                SetDataGrid()
            End If
        End If
        bEditChanged = False
        DataGridView1.EndEdit(True)
        cmnuStartEdit.Visible = True
        cmnuAdd.Visible = False
        cmnuClear.Visible = False
        cmnuDel.Visible = False
        cmnuSaveEdit.Visible = False
        cmnuStopEdit.Visible = False
        DataGridView1.EditMode = DataGridViewEditMode.EditProgrammatically
        bEditChanged = False
    End Sub

    ''' <summary>
    ''' Commits the grid to the array without leaving edit mode.
    ''' </summary>
    Private Sub cmnuSaveEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuSaveEdit.Click
        SaveEdit()
        bEditChanged = False
    End Sub

    ''' <summary>
    ''' Clears the grid only; the array keeps its data until the next save.
    ''' </summary>
    Private Sub cmnuClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuClear.Click
        DataGridView1.Rows.Clear()
    End Sub

    ''' <summary>
    ''' SetDataGrid(1) rebuilds the grid from the array with RowCount = UBound+2, so the row added
    ''' here is absorbed into that layout and unsaved edits in the displayed rows are overwritten.
    ''' Example: UBound 3 gives five rows, with rows 0 to 2 filled and rows 3 and 4 empty.
    ''' </summary>
    Private Sub cmnuAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuAdd.Click
        DataGridView1.Rows.Add()
        SetDataGrid(1)
    End Sub

    ''' <summary>
    ''' Removes the row holding the current cell from the grid; the array changes only on the next
    ''' save.
    ''' </summary>
    Private Sub cmnuDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuDel.Click
        Dim CurrentRow As DataGridViewRow = DataGridView1.CurrentRow
        DataGridView1.Rows.Remove(CurrentRow)
    End Sub

    ''' <summary>
    ''' Settles pending edits the same way as cmnuStopEdit_Click, then writes the current array to a
    ''' chosen file. Cancelling the save dialog writes nothing; the success message is shown only
    ''' when the export returns 1.
    ''' </summary>
    Private Sub btnExp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExp.Click
        Try
            Dim strExpFiles As String = Nothing
            Dim iReturn As Integer = -1
            If bEditChanged Then
                If MessageBox.Show("是否保存修改？（是/否）", "确认修改", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                    SaveEdit()
                Else
                    SetDataGrid()
                End If
            End If
            ' Cleared after either answer, since the grid and the array now match.
            bEditChanged = False
            With SaveFileDialog1
                .Filter = "Text Files(*.txt)|*.txt|All Files(*.*)|*.*"
                .FilterIndex = 1
                .Title = "保存数据"
            End With
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                strExpFiles = SaveFileDialog1.FileName
                Select Case ImpDataType
                    Case eImportDataType.eLanduse
                        iReturn = ExportLanduseProperty(strExpFiles, LanduseProperty)
                    Case eImportDataType.eSoilType
                        iReturn = ExportSoiltypeProperty(strExpFiles, SoiltypeProperty)
                    Case eImportDataType.eRiverNet
                        iReturn = ExportLanduseProperty(strExpFiles, LanduseProperty)
                End Select
                If iReturn = 1 Then
                    MessageBox.Show("数据成功保存于" & vbCrLf & strExpFiles)
                Else
                    MessageBox.Show("数据成功失败")
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.Source)
        End Try
    End Sub

    ''' <summary>
    ''' Builds five parameter grids with the same cell layout as the land-use raster. A valid cell
    ''' takes the parameters of the first class whose ID equals its value, a cell matching no class
    ''' stays 0, and NoValue cells become NoValue in all five grids. The lookup is a linear scan
    ''' over the classes for each cell.
    ''' </summary>
    Private Sub LanduseDistribute(ByVal LanduseProper As stLanduseProperty())
        Dim iSViewGet As CRaster
        Dim strString As String = Nothing, strFileName As String = Nothing
        Dim pValueData() As Double
        ReDim pValueData(0)
        GroupBox1.Visible = True
        lblProcessInfo.Text = "正在复制属性数据..."
        lblProcessInfo.Refresh()
        iSViewGet = colRaster.Item("Landuse")
        ' The loop below reads pValueData as nRows*nCols values in row-major order.
        iSViewGet.Export(pValueData)
        Dim nCols As Integer = iSViewGet.nCols, nRows As Integer = iSViewGet.nRows, NoValue As Double = iSViewGet.noValue


        ' Each array holds nCols*nRows values; Doubles start at 0, which is the value unmatched
        ' cells keep.
        Dim pValueDataFper(nCols * nRows - 1) As Double
        Dim pValueDataIu(nCols * nRows - 1) As Double
        Dim pValueDataLai(nCols * nRows - 1) As Double
        Dim pValueDataV(nCols * nRows - 1) As Double
        Dim pValueDataN(nCols * nRows - 1) As Double
        Dim LanduseProperUB As Integer = UBound(LanduseProper)
        With ProgressBar1
            .Maximum = nRows
            .Minimum = 0
            .Value = 0
        End With
        Dim iRow As Integer, iCol As Integer, i As Integer, iLP As Integer
        For iRow = 0 To nRows - 1
            For iCol = 0 To nCols - 1
                ' Row-major index: with nCols 100, row 2 column 5 is index 205.
                i = iRow * nCols + iCol
                If pValueData(i) <> NoValue Then
                    For iLP = 0 To LanduseProperUB
                        ' The first match wins, so a later duplicate of the same ID is never used.
                        If pValueData(i) = LanduseProper(iLP).ID Then
                            pValueDataFper(i) = LanduseProper(iLP).Fper
                            pValueDataIu(i) = LanduseProper(iLP).Iu
                            pValueDataLai(i) = LanduseProper(iLP).LAI
                            pValueDataV(i) = LanduseProper(iLP).v
                            pValueDataN(i) = LanduseProper(iLP).n
                            Exit For
                        End If
                    Next
                Else
                    pValueDataFper(i) = NoValue
                    pValueDataIu(i) = NoValue
                    pValueDataLai(i) = NoValue
                    pValueDataV(i) = NoValue
                    pValueDataN(i) = NoValue
                End If
            Next
            ' Progress advances once per row; Maximum is nRows, so the last value, nRows-1, stays
            ' in range.
            ProgressBar1.Value = iRow
        Next
        lblProcessInfo.Text = "完成属性数据复制，开始离散过程..."
        lblProcessInfo.Refresh()
        ' Second phase: five rasters at two progress steps each, ending at the Maximum of 10.
        With ProgressBar1
            .Maximum = 10
            .Minimum = 0
            .Value = 0
        End With
        ' 2 to 6 are the parameter indices into the LUProp tables, the same positions used for
        ' grid columns 2 to 6 in SetControl.
        CreateLanduseProperRaster(pValueDataFper, 2)
        ProgressBar1.Value += 2
        CreateLanduseProperRaster(pValueDataIu, 3)
        ProgressBar1.Value += 2
        CreateLanduseProperRaster(pValueDataLai, 4)
        ProgressBar1.Value += 2
        CreateLanduseProperRaster(pValueDataV, 5)
        ProgressBar1.Value += 2
        CreateLanduseProperRaster(pValueDataN, 6)
        ProgressBar1.Value += 2
        GroupBox1.Visible = False
    End Sub

    ''' <summary>
    ''' Stores one parameter grid as a raster keyed LUPropKey(ID) and writes it to strParamFol as
    ''' LUPropFName(ID) with an .asc extension. For a new key, a clone of the land-use raster
    ''' supplies the geometry; when the key already exists in colRaster, that raster receives the
    ''' new cells and the clone is dropped.
    ''' </summary>
    Private Sub CreateLanduseProperRaster(ByVal Cell() As Double, ByVal ID As Integer)
        Dim strKey As String, strFile As String, oRas As CRaster = New CRaster()
        ' Any failure here is shown, and the remaining parameters are still generated.
        Try
            lblProcessInfo.Text = "正在生成属性数据 " & LUPropCnName(ID) & " ..."
            lblProcessInfo.Refresh()

            strKey = LUPropKey(ID)

            strFile = strParamFol & "\" & LUPropFName(ID) & ".asc"
            oRas = colRaster.Item("Landuse").Clone()
            If Not colRaster.Item(strKey) Is Nothing Then
                colRaster.Item(strKey).Import(Cell)
            Else
                With oRas
                    .Key = strKey
                    .CRasterName = LUPropCnName(ID)
                    .Import(Cell)
                End With
                colRaster.Add(oRas)
            End If
            ' The export looks the raster up through colRaster again, so it covers both the new
            ' and the existing case.
            colRaster.Item(strKey).Export(strFile)
            oRas = Nothing
            lblProcessInfo.Text = "属性数据 " & LUPropCnName(ID) & " 生成并保存成功！"
            lblProcessInfo.Refresh()
        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.Source)
        End Try
    End Sub

    ''' <summary>
    ''' Soil counterpart of LanduseDistribute: same row-major indexing, first-match lookup by ID, 0
    ''' for unmatched cells and NoValue passthrough. It produces Zs, Csat, Cfc, Ks and b grids from
    ''' the Soiltype raster.
    ''' </summary>
    Private Sub SoiltypeDistribute(ByVal SoiltypeProper As stSoilTypeProperty())
        Dim iSViewGet As CRaster
        Dim strString As String = Nothing, strFileName As String = Nothing
        Dim pValueData() As Double
        ReDim pValueData(0)
        GroupBox1.Visible = True
        lblProcessInfo.Text = "正在复制属性数据..."
        lblProcessInfo.Refresh()
        iSViewGet = colRaster.Item("Soiltype")
        iSViewGet.Export(pValueData)
        Dim nCols As Integer = iSViewGet.nCols, nRows As Integer = iSViewGet.nRows, NoValue As Double = iSViewGet.noValue


        Dim pValueDataZs(nCols * nRows - 1) As Double
        Dim pValueDataCsat(nCols * nRows - 1) As Double
        Dim pValueDataCfc(nCols * nRows - 1) As Double
        Dim pValueDataKs(nCols * nRows - 1) As Double
        Dim pValueDataB(nCols * nRows - 1) As Double
        Dim ST_UB As Integer = UBound(SoiltypeProper)
        With ProgressBar1
            .Maximum = nRows
            .Minimum = 0
            .Value = 0
        End With
        Dim iRow As Integer, iCol As Integer, i As Integer, iST As Integer
        For iRow = 0 To nRows - 1
            For iCol = 0 To nCols - 1
                i = iRow * nCols + iCol
                If pValueData(i) <> NoValue Then
                    For iST = 0 To ST_UB
                        If pValueData(i) = SoiltypeProper(iST).ID Then
                            pValueDataZs(i) = SoiltypeProper(iST).Zs
                            pValueDataCsat(i) = SoiltypeProper(iST).Csat
                            pValueDataCfc(i) = SoiltypeProper(iST).Cfc
                            pValueDataKs(i) = SoiltypeProper(iST).Ks
                            pValueDataB(i) = SoiltypeProper(iST).b
                            Exit For
                        End If
                    Next
                Else
                    pValueDataZs(i) = NoValue
                    pValueDataCsat(i) = NoValue
                    pValueDataCfc(i) = NoValue
                    pValueDataKs(i) = NoValue
                    pValueDataB(i) = NoValue
                End If
            Next
            ProgressBar1.Value = iRow
        Next
        lblProcessInfo.Text = "完成属性数据复制，开始离散过程..."
        lblProcessInfo.Refresh()
        With ProgressBar1
            .Maximum = 10
            .Minimum = 0
            .Value = 0
        End With
        ' Parameter indices 2 to 6 select the STPropKey, STPropFName and STPropCnName entries.
        CreateSoiltypeProperRaster(pValueDataZs, 2)
        ProgressBar1.Value += 2
        CreateSoiltypeProperRaster(pValueDataCsat, 3)
        ProgressBar1.Value += 2
        CreateSoiltypeProperRaster(pValueDataCfc, 4)
        ProgressBar1.Value += 2
        CreateSoiltypeProperRaster(pValueDataKs, 5)
        ProgressBar1.Value += 2
        CreateSoiltypeProperRaster(pValueDataB, 6)
        ProgressBar1.Value += 2
        GroupBox1.Visible = False
    End Sub
    ''' <summary>
    ''' Same steps as CreateLanduseProperRaster, using the STProp tables and the Soiltype raster. It
    ''' has no Try, so an exception here leaves SoiltypeDistribute and ends at btnDistribute_Click's
    ''' Catch; the parameters after the failing one are then not generated.
    ''' </summary>
    Private Sub CreateSoiltypeProperRaster(ByVal Cell() As Double, ByVal ID As Integer)
        Dim strKey As String, strFile As String, oRas As CRaster = New CRaster()
        lblProcessInfo.Text = "正在生成属性数据 " & STPropCnName(ID) & " ..."
        lblProcessInfo.Refresh()

        strKey = STPropKey(ID)

        strFile = strParamFol & "\" & STPropFName(ID) & ".asc"
        oRas = colRaster.Item("Soiltype").Clone()
        If Not colRaster.Item(strKey) Is Nothing Then
            colRaster.Item(strKey).Import(Cell)
        Else
            With oRas
                .Key = strKey
                .CRasterName = STPropCnName(ID)
                .Import(Cell)
            End With
            colRaster.Add(oRas)
        End If
        colRaster.Item(strKey).Export(strFile)
        oRas = Nothing
        lblProcessInfo.Text = "属性数据 " & STPropCnName(ID) & " 生成并保存成功！"
        lblProcessInfo.Refresh()
    End Sub

    ''' <summary>
    ''' Settles pending edits, then generates the parameter rasters for the current type. The work
    ''' runs on the UI thread, so the form is disabled for its duration and labels are repainted
    ''' with Refresh rather than through the message loop.
    ''' </summary>
    Private Sub btnDistribute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDistribute.Click
        Try
            If bEditChanged Then
                If MessageBox.Show("是否保存修改？（是/否）", "确认修改", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                    SaveEdit()
                Else
                    SetDataGrid()
                End If
            End If
            bEditChanged = False
            GroupBox1.Visible = True
            lblProcessInfo.Text = "开始生成离散数据，请耐心等候..."
            lblProcessInfo.Refresh()
            ProgressBar1.Visible = True
            bRunning = True
            ' Blocks further clicks while the rasters are built.
            Me.Enabled = False
            Select Case ImpDataType
                Case eImportDataType.eLanduse
                    LanduseDistribute(LanduseProperty)
                Case eImportDataType.eSoilType
                    SoiltypeDistribute(SoiltypeProperty)
                Case eImportDataType.eRiverNet
                    LanduseDistribute(LanduseProperty)
            End Select
        Catch ex As Exception
            MessageBox.Show(ex.Message, ex.Source)
        End Try

        ' This cleanup sits after the Try block and always runs, because the Catch shows and
        ' ends errors. The form is therefore re-enabled even when generation fails.
        lblProcessInfo.Text = "完成生成离散数据"
        lblProcessInfo.Refresh()
        lblProcessInfo.Text = ""
        lblProcessInfo.Refresh()
        bRunning = False
        ProgressBar1.Visible = False
        GroupBox1.Visible = False
        Me.Enabled = True
        ' Relabels Button4, which closes the form.
        Button4.Text = "关闭"
    End Sub
    ''' <summary>
    ''' Set by finished cell edits and by cmnuStartEdit_Click; cleared by saving and by the
    ''' stop-edit, export and distribute prompts.
    ''' </summary>
    Private bEditChanged As Boolean = False
    ''' <summary>
    ''' Any finished cell edit marks the grid as differing from the array.
    ''' </summary>
    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        bEditChanged = True
    End Sub

    ''' <summary>
    ''' Closes the form; FormClosing then clears frmImpPro.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening

    End Sub
End Class
