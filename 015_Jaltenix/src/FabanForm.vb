Imports CadApplication.CADDraw

''' <summary>
''' 筏板：从 CAD 拾取基础图（图1 层），由它生成筏板边线，按左边表中的筏板数据排下层、上层钢筋网并生成钢筋，
''' 料表交给主窗口（onSetDataTable）。画布的图纸就是 筏板.Layers，另加 JiChu 用到的图层。
''' </summary>
Public Class FabanForm
    Public Delegate Sub onSetDataTableEventHandler(ByVal data As ArrayList)
    Public Event onSetDataTable As onSetDataTableEventHandler
    ''' <summary>
    ''' The form owns this canvas and hands it to JiChu in Load.
    ''' </summary>
    Private CAD As New CAD_Draw

    Private Sub FabanForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' JiChu.FaBanForm has to be set here because 集水坑TooL calls back through it to AddPit.
        JiChu.FaBanForm = Me : JiChu.CAD = CAD : JiChu.筏板 = New FaBanFil
        JiChu.Open_SZ()
        ' The canvas takes 筏板's layers, and the extra layer names below are then added through
        ' CAD.Layers.
        CAD.Layers = JiChu.筏板.Layers
        For Each n In {"图1", "筏板下皮筋", "筏板下皮筋距离", "筏板下皮筋锚固", "筏板下皮筋搭接", "筏板上皮筋", "下皮筋", "上皮筋", "筏板上皮筋搭接", "集水坑筋网"}
            CAD.Layers.Add(n, New Layer)
        Next
        SplitContainer1.Panel2.Controls.Add(CAD)
        CAD.Dock = DockStyle.Fill
        CAD.Cursor = 梁分析.Cursor十
        Panel2.BringToFront()
        ' After each canvas draw, 筏板 draws itself with the same graphics and zoom.
        AddHandler CAD.onDrawEnd, Sub(g, z) JiChu.筏板.Draw(g, z)
        ' The grid starts on 筏板's data, and TreeView1_AfterSelect switches it to a pit's data.
        DataGridView1.DataSource = JiChu.筏板.Data
        显示1_Click(Nothing, Nothing)
    End Sub

    '拾取后画布显示整张图
    Private Sub 拾取ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 拾取ToolStripMenuItem.Click
        JiChu.拾取基础图()
        ' This brings the form back to the front after the picking in CAD.
        AutoCADopen.SetForegroundWindow(Handle)
        Dim ps = CAD.Layers("图1").SelectMany(Function(s As Object) New PointF() {s.MinPoint, s.MaxPoint}).ToList
        ' The view fits the bounding box of every shape's MinPoint and MaxPoint on 图1. An empty
        ' layer leaves the view unchanged.
        If ps.Count > 0 Then CAD.SetCenterMatrix(New PointF(ps.Min(Function(p) p.X), ps.Min(Function(p) p.Y)), New PointF(ps.Max(Function(p) p.X), ps.Max(Function(p) p.Y)))
        CAD.DrawShap()
    End Sub

    '拾取的线（共线的先合并）连成筏板的边线
    Private Sub 生成边线ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 生成边线ToolStripMenuItem.Click
        If CAD.Layers("图1").Count = 0 Then
            梁分析.MsgRadio("请先拾取基础图")
            Return
        End If
        筏板边线ToolStripMenuItem.Checked = True
        ' Collinear lines are merged by 边线整理 before GetPath joins them, so the order of the two
        ' calls matters.
        JiChu.筏板.GPath = JiChu.GetPath(JiChu.边线整理(CAD.Layers("图1").Cast(Of Object).ToList))
        CAD.DrawShap()
    End Sub

    Private Sub 放置集水坑ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 放置集水坑ToolStripMenuItem.Click
        ' The tool calls AddPit after its second left click.
        CAD.BaseTool = New 集水坑TooL(CAD)
    End Sub
    ''' <summary>加一个集水坑：坑底 box，坑口每边再出坑深（45° 的坡）；列在树中，点它在表中改它的数据</summary>
    Public Sub AddPit(ByVal box As RectangleF)
        Dim k As New FaKenFil With {.FaBan = JiChu.筏板, .WellBox = box}
        ' Because + binds tighter than &, the count plus one is computed first, so the first pit
        ' is named ZK1.
        k.Name = "ZK" & JiChu.筏板.JsList.Count + 1
        k.WellBox1 = New WellBox(box, 0)
        ' Both boxes come from the same pit-floor box, one at 0 and one at k.Height.
        k.WellBox2 = New WellBox(box, k.Height)
        JiChu.筏板.JsList.Add(k)
        ' LondKen runs after Add so that the new pit is included.
        JiChu.筏板.LondKen()
        ' The Tag holds the pit so that a click on its node can show its data.
        TreeView1.Nodes(0).Nodes.Add(k.Name).Tag = k
        集水坑ToolStripMenuItem.Checked = True
        显示1_Click(Nothing, Nothing)
    End Sub
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        ' A node without a Tag, such as the root, shows 筏板's own data.
        DataGridView1.DataSource = If(e.Node.Tag Is Nothing, JiChu.筏板.Data, CType(e.Node.Tag, FaKenFil).Data)
    End Sub

    Private Sub 计算ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 计算ToolStripMenuItem.Click
        With JiChu.筏板
            .计算()
            '间距不到 50 时 计算 已提示；不再往下，集水坑的筋网会排不完
            If Enumerable.Range(0, 4).Any(Function(i) .Spa(i) < 50) Then Return
            .生成钢筋()
            .Cutting()
        End With
        下层钢筋ToolStripMenuItem.Checked = True
        上层钢筋ToolStripMenuItem.Checked = True
        显示1_Click(Nothing, Nothing)
    End Sub

    Private Sub 设置ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 设置ToolStripMenuItem.Click
        Dim d As New DialogFSZ
        ' The dialog edits 筏板's settings through SzObject.
        d.SzObject = JiChu.筏板
        d.ShowDialog(Me)
    End Sub

    Private Sub 输出ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 输出ToolStripMenuItem.Click
        RaiseEvent onSetDataTable(JiChu.GetData())
    End Sub

    ''' <summary>按“显示”菜单的勾显示各层</summary>
    Public Sub 显示1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 原图ToolStripMenuItem.Click, 筏板边线ToolStripMenuItem.Click, 下层网络ToolStripMenuItem.Click, 上层网络ToolStripMenuItem.Click, 下层钢筋ToolStripMenuItem.Click, 上层钢筋ToolStripMenuItem.Click, 集水坑ToolStripMenuItem.Click, 集水坑筋网ToolStripMenuItem.Click
        ' Some menu items control two layers: 下层网络 toggles 02 and 03, and 上层网络 toggles 04 and 05.
        With CAD.Layers
            .Item("图1").Show = 原图ToolStripMenuItem.Checked
            .Item("01筏板多段线").Show = 筏板边线ToolStripMenuItem.Checked
            .Item("02筏板外边土方").Show = 下层网络ToolStripMenuItem.Checked
            .Item("03筏板内边土方").Show = 下层网络ToolStripMenuItem.Checked
            .Item("04筏板X钢筋").Show = 上层网络ToolStripMenuItem.Checked
            .Item("05筏板Y钢筋").Show = 上层网络ToolStripMenuItem.Checked
            .Item("06筏板锚固X").Show = 下层钢筋ToolStripMenuItem.Checked
            .Item("07筏板锚固Y").Show = 上层钢筋ToolStripMenuItem.Checked
            .Item("08井壳").Show = 集水坑ToolStripMenuItem.Checked
            .Item("集水坑筋网").Show = 集水坑筋网ToolStripMenuItem.Checked
        End With
        ' 筏板 also gets the pit-mesh flag, because it draws itself in onDrawEnd.
        JiChu.筏板.ShowJK = 集水坑筋网ToolStripMenuItem.Checked
        CAD.DrawShap()
    End Sub
End Class

''' <summary>放置集水坑：左键两点框出坑底</summary>
Public Class 集水坑TooL
    Inherits ToolBase
    ''' <summary>
    ''' P stays Nothing until the first corner is clicked.
    ''' </summary>
    Private P As PointF?
    Public Sub New(ByVal e As CAD_Draw)
        CAD_Draw = e
        CAD_Draw.EditeString = "请选择坑底的一角"
    End Sub
    Public Overrides Sub MouseDown(ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Return
        Dim b = CAD_Draw.MousePoint
        If P Is Nothing Then
            P = b
            CAD_Draw.EditeString = "请选择对角"
            Return
        End If
        CAD_Draw.EditeString = ""
        ' The tool is reset before AddPit, so further clicks do not place another pit.
        CAD_Draw.BaseTool = New ToolBase
        JiChu.FaBanForm.AddPit(New C_Box(P.Value, b).Rectangle)
    End Sub
End Class
