<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Qiang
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Qiang))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.文件ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.打开ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.保存ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.楼层ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.新建楼层ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.复制楼层ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.删除楼层ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.下层柱ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.识别ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.选择柱框ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.识别引线ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.按柱号识别ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.对称柱号ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.柱大样ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.新建柱大样ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.删除柱大样ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.设置ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.设置ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.设置ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.导出柱料表ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.导出插筋料表ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TreeView2 = New System.Windows.Forms.TreeView()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.文件ToolStripMenuItem, Me.楼层ToolStripMenuItem, Me.识别ToolStripMenuItem, Me.柱大样ToolStripMenuItem, Me.设置ToolStripMenuItem2})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1000, 25)
        Me.MenuStrip1.TabIndex = 0
        '
        '文件ToolStripMenuItem
        '
        Me.文件ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.打开ToolStripMenuItem, Me.保存ToolStripMenuItem})
        Me.文件ToolStripMenuItem.Name = "文件ToolStripMenuItem"
        Me.文件ToolStripMenuItem.Text = "文件"
        Me.打开ToolStripMenuItem.Name = "打开ToolStripMenuItem"
        Me.打开ToolStripMenuItem.Text = "打开"
        Me.保存ToolStripMenuItem.Name = "保存ToolStripMenuItem"
        Me.保存ToolStripMenuItem.Text = "保存"
        '
        '楼层ToolStripMenuItem
        '
        Me.楼层ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.新建楼层ToolStripMenuItem, Me.复制楼层ToolStripMenuItem, Me.删除楼层ToolStripMenuItem, Me.ToolStripSeparator3, Me.下层柱ToolStripMenuItem})
        Me.楼层ToolStripMenuItem.Name = "楼层ToolStripMenuItem"
        Me.楼层ToolStripMenuItem.Text = "楼层"
        Me.新建楼层ToolStripMenuItem.Name = "新建楼层ToolStripMenuItem"
        Me.新建楼层ToolStripMenuItem.Text = "新建楼层"
        Me.复制楼层ToolStripMenuItem.Name = "复制楼层ToolStripMenuItem"
        Me.复制楼层ToolStripMenuItem.Text = "复制楼层"
        Me.删除楼层ToolStripMenuItem.Name = "删除楼层ToolStripMenuItem"
        Me.删除楼层ToolStripMenuItem.Text = "删除楼层"
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.下层柱ToolStripMenuItem.CheckOnClick = True
        Me.下层柱ToolStripMenuItem.Name = "下层柱ToolStripMenuItem"
        Me.下层柱ToolStripMenuItem.Text = "显示下层柱"
        '
        '识别ToolStripMenuItem
        '
        Me.识别ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.选择柱框ToolStripMenuItem, Me.识别引线ToolStripMenuItem, Me.按柱号识别ToolStripMenuItem, Me.对称柱号ToolStripMenuItem, Me.ToolStripSeparator4, Me.ToolStripMenuItem2})
        Me.识别ToolStripMenuItem.Name = "识别ToolStripMenuItem"
        Me.识别ToolStripMenuItem.Text = "识别"
        Me.选择柱框ToolStripMenuItem.Name = "选择柱框ToolStripMenuItem"
        Me.选择柱框ToolStripMenuItem.Text = "识别柱框"
        Me.识别引线ToolStripMenuItem.Name = "识别引线ToolStripMenuItem"
        Me.识别引线ToolStripMenuItem.Text = "识别引线"
        Me.按柱号识别ToolStripMenuItem.Name = "按柱号识别ToolStripMenuItem"
        Me.按柱号识别ToolStripMenuItem.Text = "按柱号识别"
        Me.对称柱号ToolStripMenuItem.Name = "对称柱号ToolStripMenuItem"
        Me.对称柱号ToolStripMenuItem.Text = "对称柱号"
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripMenuItem2.Checked = True
        Me.ToolStripMenuItem2.CheckOnClick = True
        Me.ToolStripMenuItem2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Text = "显示文字"
        '
        '柱大样ToolStripMenuItem
        '
        Me.柱大样ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.新建柱大样ToolStripMenuItem, Me.删除柱大样ToolStripMenuItem})
        Me.柱大样ToolStripMenuItem.Name = "柱大样ToolStripMenuItem"
        Me.柱大样ToolStripMenuItem.Text = "柱大样"
        Me.新建柱大样ToolStripMenuItem.Name = "新建柱大样ToolStripMenuItem"
        Me.新建柱大样ToolStripMenuItem.Text = "新建柱大样"
        Me.删除柱大样ToolStripMenuItem.Name = "删除柱大样ToolStripMenuItem"
        Me.删除柱大样ToolStripMenuItem.Text = "删除柱大样"
        '
        '设置ToolStripMenuItem2
        '
        Me.设置ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.设置ToolStripMenuItem1, Me.设置ToolStripMenuItem})
        Me.设置ToolStripMenuItem2.Name = "设置ToolStripMenuItem2"
        Me.设置ToolStripMenuItem2.Text = "设置"
        Me.设置ToolStripMenuItem1.Name = "设置ToolStripMenuItem1"
        Me.设置ToolStripMenuItem1.Text = "主筋接头设置"
        Me.设置ToolStripMenuItem.Name = "设置ToolStripMenuItem"
        Me.设置ToolStripMenuItem.Text = "区排列说明"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton3, Me.ToolStripButton5, Me.ToolStripButton4, Me.ToolStripButton7, Me.ToolStripButton8, Me.ToolStripButton6, Me.ToolStripButton9, Me.ToolStripButton10})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 25)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1000, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Text = "拾取图"
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Text = "识别墙"
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Text = "识别基点"
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Text = "删除"
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Text = "放置标记"
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Text = "放置区域"
        Me.ToolStripButton6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.导出柱料表ToolStripMenuItem, Me.导出插筋料表ToolStripMenuItem})
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Text = "出料表"
        Me.导出柱料表ToolStripMenuItem.Name = "导出柱料表ToolStripMenuItem"
        Me.导出柱料表ToolStripMenuItem.Text = "导出柱料表"
        Me.导出插筋料表ToolStripMenuItem.Name = "导出插筋料表ToolStripMenuItem"
        Me.导出插筋料表ToolStripMenuItem.Text = "导出插筋料表"
        Me.ToolStripButton9.Image = CType(resources.GetObject("ToolStripButton9.Image"), System.Drawing.Image)
        Me.ToolStripButton9.Name = "ToolStripButton9"
        Me.ToolStripButton9.Text = "送到CAD"
        Me.ToolStripButton10.Image = CType(resources.GetObject("ToolStripButton10.Image"), System.Drawing.Image)
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Text = "获取信息"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 50)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeView2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGridView2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGridView1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1000, 590)
        Me.SplitContainer1.SplitterDistance = 230
        Me.SplitContainer1.TabIndex = 2
        '
        'TreeView2：柱大样
        '
        Me.TreeView2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView2.HideSelection = False
        Me.TreeView2.Name = "TreeView2"
        Me.TreeView2.TabIndex = 1
        '
        'DataGridView2：本层的设置（QandZTu.Data：柱筋长度、插筋长度、识别标记…），只用这两列
        Me.DataGridView2.AutoGenerateColumns = False
        '
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column4, Me.Column5})
        Me.DataGridView2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowHeadersVisible = False
        Me.DataGridView2.Size = New System.Drawing.Size(230, 150)
        Me.DataGridView2.TabIndex = 2
        Me.Column4.DataPropertyName = "Text"
        Me.Column4.HeaderText = "柱筋描述"
        Me.Column4.Name = "Column4"
        Me.Column5.DataPropertyName = "Value"
        Me.Column5.HeaderText = "柱筋支数"
        Me.Column5.Name = "Column5"
        '
        'DataGridView1：楼层（名称、标高、层高，米）
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Top
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidth = 24
        '点楼层的格子即选中这一层（Mono 点行头不发 RowHeaderMouseClick）
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(230, 180)
        Me.DataGridView1.TabIndex = 0
        Me.Column1.HeaderText = "楼层"
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 70
        Me.Column2.HeaderText = "标高(m)"
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 60
        Me.Column3.HeaderText = "层高(m)"
        Me.Column3.Name = "Column3"
        Me.Column3.Width = 60
        '
        'Panel1：右键柱时在柱旁显示（类型、柱筋长度、插筋长度）
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.TextBox2)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.ComboBox1)
        Me.Panel1.Location = New System.Drawing.Point(20, 20)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(200, 86)
        Me.Panel1.TabIndex = 0
        Me.Panel1.Visible = False
        Me.TextBox2.Location = New System.Drawing.Point(66, 58)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(126, 21)
        Me.TextBox2.TabIndex = 2
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 61)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "插筋长度"
        Me.TextBox1.Location = New System.Drawing.Point(66, 31)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(126, 21)
        Me.TextBox1.TabIndex = 1
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 34)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "柱筋长度"
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "柱类型"
        Me.ComboBox1.Location = New System.Drawing.Point(66, 4)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(126, 20)
        Me.ComboBox1.TabIndex = 0
        '
        'Qiang
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 640)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Qiang"
        Me.Text = "柱平面图"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents 文件ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 打开ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 保存ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 楼层ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 新建楼层ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 删除楼层ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 识别ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 选择柱框ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 识别引线ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 柱大样ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 新建柱大样ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 删除柱大样ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 设置ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton10 As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
