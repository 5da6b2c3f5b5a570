<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImpProperty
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
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.btnImp = New System.Windows.Forms.Button
        Me.btnDistribute = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.cmnuStartEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuDel = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuClear = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuSaveEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.cmnuStopEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.btnExp = New System.Windows.Forms.Button
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.lblProcessInfo = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"河段一", "河段二", "河段三", "河段四", "河段五", "河段六", "河段七", "河段八", "河段九", "河段十"})
        Me.ComboBox1.Location = New System.Drawing.Point(47, 3)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(154, 20)
        Me.ComboBox1.TabIndex = 10
        Me.ComboBox1.Text = "河段一"
        Me.ComboBox1.Visible = False
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(204, 358)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(90, 25)
        Me.Button4.TabIndex = 8
        Me.Button4.Text = "取消"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'btnImp
        '
        Me.btnImp.Location = New System.Drawing.Point(236, 2)
        Me.btnImp.Name = "btnImp"
        Me.btnImp.Size = New System.Drawing.Size(59, 20)
        Me.btnImp.TabIndex = 9
        Me.btnImp.Text = "导入.."
        Me.btnImp.UseVisualStyleBackColor = True
        '
        'btnDistribute
        '
        Me.btnDistribute.Location = New System.Drawing.Point(12, 358)
        Me.btnDistribute.Name = "btnDistribute"
        Me.btnDistribute.Size = New System.Drawing.Size(90, 25)
        Me.btnDistribute.TabIndex = 7
        Me.btnDistribute.Text = "生成离散数据"
        Me.btnDistribute.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 12)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "河段"
        Me.Label1.Visible = False
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        Me.DataGridView1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridView1.Location = New System.Drawing.Point(12, 29)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 23
        Me.DataGridView1.Size = New System.Drawing.Size(283, 309)
        Me.DataGridView1.TabIndex = 5
        '
        'Column1
        '
        Me.Column1.HeaderText = "属性名"
        Me.Column1.Name = "Column1"
        '
        'Column2
        '
        Me.Column2.HeaderText = "属性值"
        Me.Column2.Name = "Column2"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator1, Me.cmnuStartEdit, Me.cmnuAdd, Me.cmnuDel, Me.cmnuClear, Me.cmnuSaveEdit, Me.cmnuStopEdit, Me.ToolStripSeparator2})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(143, 148)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(139, 6)
        '
        'cmnuStartEdit
        '
        Me.cmnuStartEdit.Name = "cmnuStartEdit"
        Me.cmnuStartEdit.Size = New System.Drawing.Size(142, 22)
        Me.cmnuStartEdit.Text = "开始编辑属性"
        '
        'cmnuAdd
        '
        Me.cmnuAdd.Name = "cmnuAdd"
        Me.cmnuAdd.Size = New System.Drawing.Size(142, 22)
        Me.cmnuAdd.Text = "增加数据"
        Me.cmnuAdd.Visible = False
        '
        'cmnuDel
        '
        Me.cmnuDel.Name = "cmnuDel"
        Me.cmnuDel.Size = New System.Drawing.Size(142, 22)
        Me.cmnuDel.Text = "删除数据"
        Me.cmnuDel.Visible = False
        '
        'cmnuClear
        '
        Me.cmnuClear.Name = "cmnuClear"
        Me.cmnuClear.Size = New System.Drawing.Size(142, 22)
        Me.cmnuClear.Text = "清空表格"
        Me.cmnuClear.Visible = False
        '
        'cmnuSaveEdit
        '
        Me.cmnuSaveEdit.Name = "cmnuSaveEdit"
        Me.cmnuSaveEdit.Size = New System.Drawing.Size(142, 22)
        Me.cmnuSaveEdit.Text = "保存编辑"
        Me.cmnuSaveEdit.Visible = False
        '
        'cmnuStopEdit
        '
        Me.cmnuStopEdit.Name = "cmnuStopEdit"
        Me.cmnuStopEdit.Size = New System.Drawing.Size(142, 22)
        Me.cmnuStopEdit.Text = "停止编辑"
        Me.cmnuStopEdit.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(139, 6)
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'btnExp
        '
        Me.btnExp.Location = New System.Drawing.Point(108, 358)
        Me.btnExp.Name = "btnExp"
        Me.btnExp.Size = New System.Drawing.Size(90, 25)
        Me.btnExp.TabIndex = 8
        Me.btnExp.Text = "保存属性文件"
        Me.btnExp.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ProgressBar1)
        Me.GroupBox1.Controls.Add(Me.lblProcessInfo)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 139)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(280, 81)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(9, 60)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(261, 10)
        Me.ProgressBar1.TabIndex = 1
        Me.ProgressBar1.Visible = False
        '
        'lblProcessInfo
        '
        Me.lblProcessInfo.AutoSize = True
        Me.lblProcessInfo.ForeColor = System.Drawing.Color.Blue
        Me.lblProcessInfo.Location = New System.Drawing.Point(6, 37)
        Me.lblProcessInfo.Name = "lblProcessInfo"
        Me.lblProcessInfo.Size = New System.Drawing.Size(0, 12)
        Me.lblProcessInfo.TabIndex = 0
        '
        'Timer1
        '
        '
        'frmImpProperty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(307, 395)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.btnImp)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.btnDistribute)
        Me.Controls.Add(Me.btnExp)
        Me.Controls.Add(Me.Button4)
        Me.Name = "frmImpProperty"
        Me.Text = "导入属性数据"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents btnImp As System.Windows.Forms.Button
    Friend WithEvents btnDistribute As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuStartEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuSaveEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuStopEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmnuAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnExp As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblProcessInfo As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
