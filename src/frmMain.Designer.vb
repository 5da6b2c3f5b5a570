<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.tlWorkFolder = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tlUnAdjustParam = New System.Windows.Forms.ToolStripSplitButton
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.tlImpFDir = New System.Windows.Forms.ToolStripMenuItem
        Me.tlImpSlope = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tlImpFacc = New System.Windows.Forms.ToolStripMenuItem
        Me.tlGenRivNet = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.tlGenResCell = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.tlInitParam = New System.Windows.Forms.ToolStripButton
        Me.tlSensParam = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tlFloodSimulate = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.tlModelSetting = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tlProcessBar = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.tlProcessLabel = New System.Windows.Forms.ToolStripLabel
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlWorkFolder, Me.ToolStripSeparator1, Me.tlUnAdjustParam, Me.tlInitParam, Me.tlSensParam, Me.ToolStripSeparator2, Me.tlFloodSimulate, Me.ToolStripSeparator9, Me.tlModelSetting, Me.ToolStripSeparator3, Me.tlProcessBar, Me.ToolStripSeparator7, Me.tlProcessLabel})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(841, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tlWorkFolder
        '
        Me.tlWorkFolder.Image = CType(resources.GetObject("tlWorkFolder.Image"), System.Drawing.Image)
        Me.tlWorkFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlWorkFolder.Name = "tlWorkFolder"
        Me.tlWorkFolder.Size = New System.Drawing.Size(97, 22)
        Me.tlWorkFolder.Text = "确定工作目录"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tlUnAdjustParam
        '
        Me.tlUnAdjustParam.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.tlImpFDir, Me.tlImpSlope, Me.ToolStripSeparator4, Me.tlImpFacc, Me.tlGenRivNet, Me.ToolStripSeparator5, Me.tlGenResCell, Me.ToolStripSeparator6})
        Me.tlUnAdjustParam.Enabled = False
        Me.tlUnAdjustParam.Image = CType(resources.GetObject("tlUnAdjustParam.Image"), System.Drawing.Image)
        Me.tlUnAdjustParam.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlUnAdjustParam.Name = "tlUnAdjustParam"
        Me.tlUnAdjustParam.Size = New System.Drawing.Size(97, 22)
        Me.tlUnAdjustParam.Text = "不可调参数"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(149, 6)
        '
        'tlImpFDir
        '
        Me.tlImpFDir.Name = "tlImpFDir"
        Me.tlImpFDir.Size = New System.Drawing.Size(152, 22)
        Me.tlImpFDir.Text = "流向数据"
        '
        'tlImpSlope
        '
        Me.tlImpSlope.Name = "tlImpSlope"
        Me.tlImpSlope.Size = New System.Drawing.Size(152, 22)
        Me.tlImpSlope.Text = "坡度数据"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(149, 6)
        '
        'tlImpFacc
        '
        Me.tlImpFacc.Name = "tlImpFacc"
        Me.tlImpFacc.Size = New System.Drawing.Size(152, 22)
        Me.tlImpFacc.Text = "累积流数据"
        '
        'tlGenRivNet
        '
        Me.tlGenRivNet.Name = "tlGenRivNet"
        Me.tlGenRivNet.Size = New System.Drawing.Size(152, 22)
        Me.tlGenRivNet.Text = "生成河网单元"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(149, 6)
        '
        'tlGenResCell
        '
        Me.tlGenResCell.Name = "tlGenResCell"
        Me.tlGenResCell.Size = New System.Drawing.Size(152, 22)
        Me.tlGenResCell.Text = "生成水库单元"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(149, 6)
        '
        'tlInitParam
        '
        Me.tlInitParam.Enabled = False
        Me.tlInitParam.Image = CType(resources.GetObject("tlInitParam.Image"), System.Drawing.Image)
        Me.tlInitParam.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlInitParam.Name = "tlInitParam"
        Me.tlInitParam.Size = New System.Drawing.Size(85, 22)
        Me.tlInitParam.Text = "参数初始化"
        '
        'tlSensParam
        '
        Me.tlSensParam.Enabled = False
        Me.tlSensParam.Image = CType(resources.GetObject("tlSensParam.Image"), System.Drawing.Image)
        Me.tlSensParam.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlSensParam.Name = "tlSensParam"
        Me.tlSensParam.Size = New System.Drawing.Size(109, 22)
        Me.tlSensParam.Text = "参数敏感性分析"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tlFloodSimulate
        '
        Me.tlFloodSimulate.Enabled = False
        Me.tlFloodSimulate.Image = CType(resources.GetObject("tlFloodSimulate.Image"), System.Drawing.Image)
        Me.tlFloodSimulate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlFloodSimulate.Name = "tlFloodSimulate"
        Me.tlFloodSimulate.Size = New System.Drawing.Size(73, 22)
        Me.tlFloodSimulate.Text = "洪水模拟"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'tlModelSetting
        '
        Me.tlModelSetting.Enabled = False
        Me.tlModelSetting.Image = CType(resources.GetObject("tlModelSetting.Image"), System.Drawing.Image)
        Me.tlModelSetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlModelSetting.Name = "tlModelSetting"
        Me.tlModelSetting.Size = New System.Drawing.Size(73, 22)
        Me.tlModelSetting.Text = "模型设置"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tlProcessBar
        '
        Me.tlProcessBar.AutoSize = False
        Me.tlProcessBar.Name = "tlProcessBar"
        Me.tlProcessBar.Size = New System.Drawing.Size(120, 15)
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'tlProcessLabel
        '
        Me.tlProcessLabel.Name = "tlProcessLabel"
        Me.tlProcessLabel.Size = New System.Drawing.Size(0, 22)
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(841, 25)
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.Text = "流溪河模型应用系统(ZENTALIX.LMS.Model)"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tlWorkFolder As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tlUnAdjustParam As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tlInitParam As System.Windows.Forms.ToolStripButton
    Friend WithEvents tlSensParam As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tlFloodSimulate As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tlImpFDir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlImpSlope As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tlImpFacc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlGenRivNet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tlGenResCell As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tlProcessBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tlProcessLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tlModelSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer

End Class
