''' <summary>
''' Shows the model settings of modDefine as name and value rows; OK stores the edited values back.
''' </summary>
Public Class frmModelSetting

    ''' <summary>
    ''' Column 0 holds each setting's name, and btnOK looks each value up by exactly these names, so
    ''' renaming or removing a row breaks the lookup there.
    ''' </summary>
    Private Sub frmModelSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With DataGridView1.Rows
            .Clear()
            .Add("K", K)
            .Add("InitSW", InitSW)
            .Add("Time_Delta", Time_Delta)
            .Add("Simu_Delta", Simu_Delta)
            .Add("ModelUnit", ModelUnit)
            .Add("Accum_Num", Accum_Num)
            .Add("AlgoEvp", AlgoEvp)
            .Add("algoGenFlow", algoGenFlow)
            .Add("AlgoSlopFlux", AlgoSlopFlux)
            .Add("AlgoRivFlux", AlgoRivFlux)
            .Add("simuDischarge", simuDischarge)
            .Add("simuEvpor", simuEvpor)
            .Add("simuFlowDepth", simuFlowDepth)
            .Add("simuInfiltration", simuInfiltration)
            .Add("simuInterFlow", simuInterFlow)
            .Add("simuLeakage", simuLeakage)
            .Add("simuVelocity", simuVelocity)
        End With
    End Sub

    ''' <summary>
    ''' EndEdit commits a cell still being edited, so the typed text is what gets read.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim v As New Dictionary(Of String, String)
        DataGridView1.EndEdit()
        For Each row As DataGridViewRow In DataGridView1.Rows
            ' An empty cell gives Nothing, as the unset result names start.
            v(row.Cells(0).Value) = IIf(String.IsNullOrEmpty(CStr(row.Cells(1).Value)), Nothing, CStr(row.Cells(1).Value))
        Next
        ' Val keeps the leading number of the text, so "30s" gives 30, and text with no leading
        ' number gives 0.
        K = Val(v("K"))
        InitSW = Val(v("InitSW"))
        Time_Delta = Val(v("Time_Delta"))
        Simu_Delta = Val(v("Simu_Delta"))
        ' ModelUnit and the result names are stored as text, so an empty cell sets them to
        ' Nothing.
        ModelUnit = v("ModelUnit")
        Accum_Num = Val(v("Accum_Num"))
        AlgoEvp = Val(v("AlgoEvp"))
        algoGenFlow = Val(v("algoGenFlow"))
        AlgoSlopFlux = Val(v("AlgoSlopFlux"))
        AlgoRivFlux = Val(v("AlgoRivFlux"))
        simuDischarge = v("simuDischarge")
        simuEvpor = v("simuEvpor")
        simuFlowDepth = v("simuFlowDepth")
        simuInfiltration = v("simuInfiltration")
        simuInterFlow = v("simuInterFlow")
        simuLeakage = v("simuLeakage")
        simuVelocity = v("simuVelocity")
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmModelSetting_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        frmModSet = Nothing
    End Sub
End Class
