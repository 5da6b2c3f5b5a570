''' <summary>
''' Shows results in a grid and exports them to a tab-separated text file chosen through a save
''' dialog. Closing the form clears the shared frmRltGrd reference.
''' </summary>
Public Class frmResultGrid

    Private Sub frmResultGrid_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clearing the shared variable on close means it no longer points at a form that has been
        ' shut.
        frmRltGrd = Nothing
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Try
            Dim FileName As String = Nothing
            With SaveFileDialog1
                .Filter = "Text Files(*.txt)|*.txt|All Files(*.*)|*.*"
                .FilterIndex = 1
                .Title = "保存数据"
            End With
            If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                FileName = SaveFileDialog1.FileName
                Using sw As New System.IO.StreamWriter(FileName)
                    With Me.DataGridView1
                        Dim col As DataGridViewColumn, row As DataGridViewRow

                        Dim strLine As String = Nothing
                        ' The header line holds every column's header text, each followed by a
                        ' tab, so each written line ends with a trailing tab.
                        For Each col In .Columns
                            strLine = strLine & col.HeaderText & vbTab
                        Next
                        sw.WriteLine(strLine)
                        For Each row In .Rows
                            ' The line is reset for each row. A cell whose Value is Nothing
                            ' concatenates as an empty string, so the tab positions stay aligned
                            ' with the header.
                            strLine = Nothing
                            Dim i As Integer
                            For i = 0 To .ColumnCount - 1
                                strLine = strLine & row.Cells(i).Value & vbTab
                            Next
                            sw.WriteLine(strLine)
                        Next
                    End With
                    sw.Close()
                    sw.Dispose()
                End Using
            End If
        Catch er As Exception
            ' A failure in the dialog or the file write is reported with the exception source as
            ' the caption and is not rethrown.
            MessageBox.Show(er.Message, er.Source)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
