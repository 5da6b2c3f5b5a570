''' <summary>
''' Sets the value that every valid cell of the reservoir-cell grid (ReservoieCell) holds.
''' </summary>
Public Class FrmSetResCell_Threshold

    Private Sub FrmSetResCell_Threshold_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If colRaster.Item(KeyReservoirCell) IsNot Nothing Then
            txtThreshold.Text = colRaster.Item(KeyReservoirCell).MaxValue.ToString
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Not IsNumeric(txtThreshold.Text) Then
            MessageBox.Show("请输入数值型的水库单元阈值", "生成水库单元")
            Exit Sub
        End If
        ' Rebuilds the grid from the DEM, replaces it in colRaster and writes paraReservoieCell.asc.
        frmMain.CreateReservoirCellRaster(Val(txtThreshold.Text))
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub FrmSetResCell_Threshold_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        frmSetResCell = Nothing
    End Sub
End Class
