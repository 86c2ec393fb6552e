<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FabanForm
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FabanForm))
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("筏板")
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.拾取ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.生成边线ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.放置集水坑ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.计算ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.设置ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.显示ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.原图ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.筏板边线ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.下层网络ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.上层网络ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.下层钢筋ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.上层钢筋ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.集水坑ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.集水坑筋网ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.输出ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.拾取ToolStripMenuItem, Me.生成边线ToolStripMenuItem, Me.放置集水坑ToolStripMenuItem, Me.计算ToolStripMenuItem, Me.设置ToolStripMenuItem, Me.显示ToolStripMenuItem, Me.输出ToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(984, 25)
        Me.MenuStrip1.TabIndex = 0
        '
        '拾取ToolStripMenuItem
        '
        Me.拾取ToolStripMenuItem.Name = "拾取ToolStripMenuItem"
        Me.拾取ToolStripMenuItem.Text = "拾取基础图"
        '
        '生成边线ToolStripMenuItem
        '
        Me.生成边线ToolStripMenuItem.Name = "生成边线ToolStripMenuItem"
        Me.生成边线ToolStripMenuItem.Text = "生成边线"
        '
        '放置集水坑ToolStripMenuItem
        '
        Me.放置集水坑ToolStripMenuItem.Name = "放置集水坑ToolStripMenuItem"
        Me.放置集水坑ToolStripMenuItem.Text = "放置集水坑"
        '
        '计算ToolStripMenuItem
        '
        Me.计算ToolStripMenuItem.Name = "计算ToolStripMenuItem"
        Me.计算ToolStripMenuItem.Text = "计算钢筋"
        '
        '设置ToolStripMenuItem
        '
        Me.设置ToolStripMenuItem.Name = "设置ToolStripMenuItem"
        Me.设置ToolStripMenuItem.Text = "附属板设置"
        '
        '显示ToolStripMenuItem
        '
        Me.显示ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.原图ToolStripMenuItem, Me.筏板边线ToolStripMenuItem, Me.下层网络ToolStripMenuItem, Me.上层网络ToolStripMenuItem, Me.下层钢筋ToolStripMenuItem, Me.上层钢筋ToolStripMenuItem, Me.集水坑ToolStripMenuItem, Me.集水坑筋网ToolStripMenuItem})
        Me.显示ToolStripMenuItem.Name = "显示ToolStripMenuItem"
        Me.显示ToolStripMenuItem.Text = "显示"
        '
        '原图ToolStripMenuItem
        '
        Me.原图ToolStripMenuItem.Checked = True
        Me.原图ToolStripMenuItem.CheckOnClick = True
        Me.原图ToolStripMenuItem.Name = "原图ToolStripMenuItem"
        Me.原图ToolStripMenuItem.Text = "原图"
        '
        '筏板边线ToolStripMenuItem
        '
        Me.筏板边线ToolStripMenuItem.Checked = True
        Me.筏板边线ToolStripMenuItem.CheckOnClick = True
        Me.筏板边线ToolStripMenuItem.Name = "筏板边线ToolStripMenuItem"
        Me.筏板边线ToolStripMenuItem.Text = "筏板边线"
        '
        '下层网络ToolStripMenuItem
        '
        Me.下层网络ToolStripMenuItem.CheckOnClick = True
        Me.下层网络ToolStripMenuItem.Name = "下层网络ToolStripMenuItem"
        Me.下层网络ToolStripMenuItem.Text = "下层网络"
        '
        '上层网络ToolStripMenuItem
        '
        Me.上层网络ToolStripMenuItem.CheckOnClick = True
        Me.上层网络ToolStripMenuItem.Name = "上层网络ToolStripMenuItem"
        Me.上层网络ToolStripMenuItem.Text = "上层网络"
        '
        '下层钢筋ToolStripMenuItem
        '
        Me.下层钢筋ToolStripMenuItem.CheckOnClick = True
        Me.下层钢筋ToolStripMenuItem.Name = "下层钢筋ToolStripMenuItem"
        Me.下层钢筋ToolStripMenuItem.Text = "下层钢筋"
        '
        '上层钢筋ToolStripMenuItem
        '
        Me.上层钢筋ToolStripMenuItem.CheckOnClick = True
        Me.上层钢筋ToolStripMenuItem.Name = "上层钢筋ToolStripMenuItem"
        Me.上层钢筋ToolStripMenuItem.Text = "上层钢筋"
        '
        '集水坑ToolStripMenuItem
        '
        Me.集水坑ToolStripMenuItem.Checked = True
        Me.集水坑ToolStripMenuItem.CheckOnClick = True
        Me.集水坑ToolStripMenuItem.Name = "集水坑ToolStripMenuItem"
        Me.集水坑ToolStripMenuItem.Text = "集水坑"
        '
        '集水坑筋网ToolStripMenuItem
        '
        Me.集水坑筋网ToolStripMenuItem.CheckOnClick = True
        Me.集水坑筋网ToolStripMenuItem.Name = "集水坑筋网ToolStripMenuItem"
        Me.集水坑筋网ToolStripMenuItem.Text = "集水坑筋网"
        '
        '输出ToolStripMenuItem
        '
        Me.输出ToolStripMenuItem.Name = "输出ToolStripMenuItem"
        Me.输出ToolStripMenuItem.Text = "输出料表"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGridView1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeView1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel2)
        Me.SplitContainer1.Size = New System.Drawing.Size(984, 637)
        Me.SplitContainer1.SplitterDistance = 240
        Me.SplitContainer1.TabIndex = 1
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AutoGenerateColumns = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 120)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 23
        Me.DataGridView1.Size = New System.Drawing.Size(240, 517)
        Me.DataGridView1.TabIndex = 1
        '
        'Column1
        '
        Me.Column1.DataPropertyName = "Text"
        Me.Column1.HeaderText = "项目"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 110
        '
        'Column2
        '
        Me.Column2.DataPropertyName = "Value"
        Me.Column2.HeaderText = "数值"
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 110
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        TreeNode1.Name = "节点0"
        TreeNode1.Text = "筏板"
        Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1})
        Me.TreeView1.Size = New System.Drawing.Size(240, 120)
        Me.TreeView1.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.ProgressBar1)
        Me.Panel2.Location = New System.Drawing.Point(200, 280)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(340, 76)
        Me.Panel2.TabIndex = 0
        Me.Panel2.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(250, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 1
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(10, 38)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(318, 23)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.TabIndex = 0
        '
        'FabanForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 662)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FabanForm"
        Me.Text = "筏板"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents 拾取ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 生成边线ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 放置集水坑ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 计算ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 设置ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 显示ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 原图ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 筏板边线ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 下层网络ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 上层网络ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 下层钢筋ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 上层钢筋ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 集水坑ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 集水坑筋网ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 输出ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
End Class
