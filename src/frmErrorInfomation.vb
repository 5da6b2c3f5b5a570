' Closes the error dialog and clears the shared reference held in modFormDefine.
Imports System.Windows.Forms

Public Class frmErrorInfomation

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Me.Close()
        modFormDefine.frmErrInfo = Nothing
    End Sub
End Class
