''' <summary>
''' Loads channel cross-section properties from a text file and shows one reach at a time in a
''' two-column label/value grid. The import button reads the file through ImportCrossSection, which
''' fills the RivPro array and the nCS count. It then lists one combo entry per reach and shows the
''' first reach. Choosing a combo entry redraws the grid from the same array, so the combo handler
''' depends on an import having run. Closing the form clears the shared frmRivProp reference.
''' </summary>
Public Class frmRivProperty
    ''' <summary>
    ''' RivPro holds the parsed reaches and nCS the count from the file's first line. Both are
    ''' replaced on every import and read by the combo handler.
    ''' </summary>
    Dim RivPro() As modStructure.stChannelProperty, nCS As Integer
    Private Sub frmRivProperty_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        frmRivProp = Nothing
    End Sub


    Private Sub btnImp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImp.Click
        Try
            Dim strFile As String = Nothing
            With OpenFileDialog1
                .Filter = "Text Files(*.txt)|*.txt|All Files(*.*)|*.*"
                .FilterIndex = 1
                .Title = Me.Text
                .FileName = Nothing
            End With
            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                strFile = OpenFileDialog1.FileName
                ImportCrossSection(strFile)
                ' If the count is zero or not numeric, the combo and grid keep whatever they
                ' showed before.
                If nCS > 0 Then
                    ComboBox1.Items.Clear()
                    For i As Integer = 0 To nCS - 1
                        ' The labels are 1-based, so combo index i maps to RivPro(i). For example,
                        ' "河段 1" is RivPro(0).
                        ComboBox1.Items.Add("河段 " & i + 1)
                    Next
                    With DataGridView1
                        .RowCount = 4
                        .ColumnCount = 2
                        Dim i As Integer = 0
                        For i = 0 To 3
                            .Rows(i).HeaderCell.Value = (i + 1).ToString
                        Next
                        ' The grid starts on the first reach, index 0. The combo stays unselected
                        ' after Clear, so the SelectedIndexChanged handler has not yet redrawn it.
                        i = 0
                        .Rows(0).Cells(0).Value = "序号"
                        .Rows(1).Cells(0).Value = "断面底宽"
                        .Rows(2).Cells(0).Value = "侧面坡度"
                        .Rows(3).Cells(0).Value = "底坡坡度"
                        .Rows(0).Cells(1).Value = RivPro(i).ID
                        .Rows(1).Cells(1).Value = RivPro(i).width
                        .Rows(2).Cells(1).Value = RivPro(i).sslope
                        .Rows(3).Cells(1).Value = RivPro(i).bslope
                        .RowHeadersVisible = True
                        .AutoResizeColumns(DataGridViewAutoSizeColumnsMode.ColumnHeader)
                    End With
                End If
            End If
        Catch er As Exception
            MessageBox.Show(er.Message, er.Source)
        End Try
    End Sub
    Private Sub ImportCrossSection(ByVal strFiles As String)
        Dim i As Integer
        If strFiles = Nothing Then Exit Sub
        Using sw = New System.IO.StreamReader(strFiles)
            If sw Is Nothing Then Exit Sub
            Dim strLine As String = Nothing
            ' The first line is the reach count. Val gives 0 for text that does not start with a
            ' number, and then no records are stored.
            nCS = Val(sw.ReadLine)
            ' ReDim with upper bound nCS makes nCS+1 elements. Because the loop stops after nCS
            ' records, the index never exceeds the bounds.
            ReDim RivPro(nCS)
            ' The second line is read and discarded.
            sw.ReadLine()
            strLine = sw.ReadLine
            While strLine IsNot Nothing
                If strLine IsNot Nothing Then
                    Dim strArr() As String
                    ' Each record is pipe-separated as ID|width|side slope|bottom slope. For
                    ' example, "3|12.5|1.5|0.001" gives ID 3, width 12.5, sslope 1.5 and bslope
                    ' 0.001.
                    strArr = Split(strLine, "|")
                    RivPro(i).ID = Val(strArr(0))
                    RivPro(i).width = Val(strArr(1))
                    RivPro(i).sslope = Val(strArr(2))
                    RivPro(i).bslope = Val(strArr(3))
                    i = i + 1
                    ' Reading stops after nCS records, so later lines are ignored. If the file has
                    ' fewer records, the remaining entries keep default values while nCS still
                    ' holds the header count.
                    If i >= nCS Then
                        Exit While
                    Else
                        strLine = Nothing
                    End If
                End If
                strLine = sw.ReadLine
            End While
        End Using
    End Sub


    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim i As Integer = ComboBox1.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected, for example right after the combo has been
        ' cleared by an import.
        If i < 0 Then Exit Sub
        ' A reach listed by an earlier, larger import is no longer held.
        If i < nCS Then
            With DataGridView1
                .RowCount = 4
                .ColumnCount = 2
                Dim j As Integer
                For j = 0 To 3
                    .Rows(j).HeaderCell.Value = (j + 1).ToString
                Next
                ' This uses the same four-row layout as the import path: labels in column 0, and
                ' the chosen reach's values in column 1.
                .Rows(0).Cells(0).Value = "序号"
                .Rows(1).Cells(0).Value = "断面底宽"
                .Rows(2).Cells(0).Value = "侧面坡度"
                .Rows(3).Cells(0).Value = "底坡坡度"
                .Rows(0).Cells(1).Value = RivPro(i).ID
                .Rows(1).Cells(1).Value = RivPro(i).width
                .Rows(2).Cells(1).Value = RivPro(i).sslope
                .Rows(3).Cells(1).Value = RivPro(i).bslope
                .RowHeadersVisible = True
                .AutoResizeColumns(DataGridViewAutoSizeColumnsMode.ColumnHeader)
            End With
        End If
    End Sub
End Class
