<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Lang_Form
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Lang_Form))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.拾取ToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.料表ToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.打印区域ToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.分界线ToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.撤销ToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.设置ToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CAD = New CadApplication.CADDraw.CAD_Draw()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.拾取ToolStripButton, Me.料表ToolStripButton, Me.打印区域ToolStripButton, Me.分界线ToolStripButton, Me.撤销ToolStripButton, Me.设置ToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(900, 25)
        Me.ToolStrip1.TabIndex = 0
        '
        '拾取ToolStripButton
        '
        Me.拾取ToolStripButton.Image = CType(resources.GetObject("拾取ToolStripButton.Image"), System.Drawing.Image)
        Me.拾取ToolStripButton.Name = "拾取ToolStripButton"
        Me.拾取ToolStripButton.Text = "拾取梁"
        '
        '料表ToolStripButton
        '
        Me.料表ToolStripButton.Image = CType(resources.GetObject("料表ToolStripButton.Image"), System.Drawing.Image)
        Me.料表ToolStripButton.Name = "料表ToolStripButton"
        Me.料表ToolStripButton.Text = "导出料表"
        '
        '打印区域ToolStripButton
        '
        Me.打印区域ToolStripButton.Image = CType(resources.GetObject("打印区域ToolStripButton.Image"), System.Drawing.Image)
        Me.打印区域ToolStripButton.Name = "打印区域ToolStripButton"
        Me.打印区域ToolStripButton.Text = "打印区域"
        '
        '分界线ToolStripButton
        '
        Me.分界线ToolStripButton.Image = CType(resources.GetObject("分界线ToolStripButton.Image"), System.Drawing.Image)
        Me.分界线ToolStripButton.Name = "分界线ToolStripButton"
        Me.分界线ToolStripButton.Text = "分界线"
        '
        '撤销ToolStripButton
        '
        Me.撤销ToolStripButton.Image = CType(resources.GetObject("撤销ToolStripButton.Image"), System.Drawing.Image)
        Me.撤销ToolStripButton.Name = "撤销ToolStripButton"
        Me.撤销ToolStripButton.Text = "撤销"
        '
        '设置ToolStripButton
        '
        Me.设置ToolStripButton.Name = "设置ToolStripButton"
        Me.设置ToolStripButton.Text = "设置"
        '
        'CAD
        '
        Me.CAD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CAD.Name = "CAD"
        Me.CAD.TabIndex = 1
        '
        'Lang_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 560)
        Me.Controls.Add(Me.CAD)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "Lang_Form"
        Me.Text = "梁"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents 拾取ToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents 料表ToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents 打印区域ToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents 分界线ToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents 撤销ToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents 设置ToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CAD As CadApplication.CADDraw.CAD_Draw
End Class
