''' <summary>
''' Shows a chart image that other code assigns to the public BMAP field by drawing it on picChart,
''' and lets the user save that image as a JPEG or export DataGridView1's contents as tab-separated
''' text. Both save commands share SaveFileDialog1, and each sets its own filter and title before
''' showing it. Closing the form sets frmSChart to Nothing.
''' </summary>
Public Class frmSensChart
    Public BMAP As Bitmap

    Private Sub tlExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlExit.Click
        Me.Close()
    End Sub

    Private Sub frmSensChart_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        frmSChart = Nothing
    End Sub

    Private Sub picChart_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picChart.Paint
        ' Paint can fire before BMAP is assigned, and assigning BMAP does not trigger a repaint.
        If BMAP Is Nothing Then

            Exit Sub
        End If

        e.Graphics.DrawImage(BMAP, 0, 0)
    End Sub

    Private Sub tlSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlSave.Click
        Dim strFN As String = Nothing
        ' As in picChart_Paint, there is nothing to save until BMAP is set.
        If BMAP Is Nothing Then Exit Sub

        With SaveFileDialog1
            .Filter = "JPEG(*.jpg)|*.jpg"
            .FilterIndex = 1
            .Title = "保存图片"

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                strFN = .FileName
                ' The format is forced to JPEG whatever extension the user typed.
                BMAP.Save(strFN, Imaging.ImageFormat.Jpeg)
            End If
        End With
    End Sub

    Private Sub tlOPPic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tlOPPic.Click
        Dim strFN As String = Nothing

        With SaveFileDialog1
            .Filter = "文本文件(*.txt)|*.txt|所有文件|*.*"
            .FilterIndex = 1
            .Title = "保存结果"

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                strFN = .FileName

                Dim strText As String
                ' This StreamWriter constructor overwrites any existing file and writes UTF-8,
                ' even when "all files" is chosen.
                Using stw As New IO.StreamWriter(strFN)

                    strText = Nothing
                    With DataGridView1
                        For Each dc As DataGridViewColumn In .Columns
                            ' Every line ends with a trailing tab; headers A and B give
                            ' "A<tab>B<tab>".
                            strText = strText & dc.HeaderText & vbTab
                        Next
                        stw.WriteLine(strText)
                        strText = Nothing

                        For Each dr As DataGridViewRow In .Rows
                            For I As Integer = 0 To dr.Cells.Count - 1
                                ' Cell values are joined with &, so an empty (Nothing) cell adds
                                ' just its tab.
                                strText &= dr.Cells.Item(I).Value & vbTab
                            Next
                            stw.WriteLine(strText)
                            strText = Nothing
                        Next
                    End With

                    stw.Close()
                    stw.Dispose()
                End Using
            End If
        End With
    End Sub
End Class
