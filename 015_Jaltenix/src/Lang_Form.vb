Imports System.Text.RegularExpressions
Imports CadApplication.CADDraw
''' <summary>
''' 梁：从 CAD 拾取一道梁（梁线、柱框、集中标注和原位标注），分为跨和支座，分析出上部、下部纵筋画在画布上，
''' 导出料表的行（onSetDataTable）；TuFile 是这道梁（集中标注和各跨），设回即重新打开。
''' </summary>
Public Class Lang_Form
    Public Delegate Sub onSetDataTableEventHandler(ByVal data As ArrayList)
    Public Event onSetDataTable As onSetDataTableEventHandler
    ''' <summary>保存梁图的范围（打印区域工具给出）；空时是整道梁</summary>
    Public PrintTU As RectangleF
    ''' <summary>
    ''' 图范围 is set by 分析 and used by 保存梁图 when PrintTU is empty. 撤销表 holds deep clones of
    ''' CAD.Document for undo.
    ''' </summary>
    Private 图范围 As RectangleF, 撤销表 As New Stack(Of Object)

    Public Sub New()
        InitializeComponent()
        梁分析.Form = Me
        ' 设置 is created only when it is still Nothing, so it is shared through 梁分析.
        If 梁分析.设置 Is Nothing Then 梁分析.设置 = New 设置
        CAD.Document = New List(Of BaseShape)
        CAD.BaseTool = New GngJingTooL(CAD)
    End Sub
    Private Sub Lang_Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        梁分析.Open_SZ()
    End Sub

    Private Sub 拾取ToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 拾取ToolStripButton.Click
        If Not AutoCADopen.连接CAD() Then Exit Sub
        ' A leftover set named 拾取梁 is removed first, because AutoCAD rejects adding a selection
        ' set with a name that already exists. The error raised when no such set exists is
        ' ignored.
        Try
            AutoCADopen.AcadDet.SelectionSets("拾取梁").Delete()
        Catch ex As Exception
        End Try
        Dim SelSet As Object = AutoCADopen.AcadDet.SelectionSets.Add("拾取梁")
        SelSet.SelectOnScreen()
        AutoCADopen.MinCAD()
        Dim 线 As New List(Of X_Line), 柱框 As New List(Of RectangleF), 字 As New List(Of CAD_Text)
        For i = 0 To SelSet.Count - 1
            Dim en As Object = SelSet.Item(i)
            Select Case en.EntityName
                Case "AcDbLine"
                    线.Add(New X_Line(en.StartPoint(0), en.StartPoint(1), en.EndPoint(0), en.EndPoint(1)))
                Case "AcDbPolyline"
                    Dim J As New J_LineS(en.Coordinates)
                    ' A polyline that is closed, by its repeated end point or by AutoCAD's flag,
                    ' becomes a column box from its bounding extents. An open polyline gives its
                    ' segments as lines.
                    If J.Closed Or en.Closed Then
                        柱框.Add(RectangleF.FromLTRB(J.PointS.Min(Function(p) p.X), J.PointS.Min(Function(p) p.Y), J.PointS.Max(Function(p) p.X), J.PointS.Max(Function(p) p.Y)))
                    Else
                        线.AddRange(J.LineS)
                    End If
                Case "AcDbText"
                    Dim T As New CAD_Text(AutoCADopen.转符(en.TextString), en.Height, 0, Color.White.ToArgb, 0, "", 0)
                    T.InsertionPoint = New PointF(en.InsertionPoint(0), en.InsertionPoint(1))
                    字.Add(T)
            End Select
        Next
        ' The set is deleted once its entities have been read, so the next pick can add it again.
        SelSet.Delete()
        读梁(线, 柱框, 字)
    End Sub

    ''' <summary>
    ''' 水平线是梁边，梁边之间的闭合框是支座（柱）；梁名（如 KL1）那行及其正下方各行是集中标注，
    ''' 其余文字按所在跨写入：梁上方的在跨中 1/3 内为上中、否则为支座上的上部筋，梁下方的为下部标注。
    ''' </summary>
    Private Sub 读梁(ByVal 线 As List(Of X_Line), ByVal 柱框 As List(Of RectangleF), ByVal 字 As List(Of CAD_Text))
        ' Only lines whose ends differ by less than 1 in Y count as beam edges.
        Dim 梁线 = 线.Where(Function(l) Math.Abs(l.Y1 - l.Y2) < 1).ToList
        ' The match is case-sensitive and needs an L before the first digit, so "KL1" matches.
        Dim 名 = 字.FirstOrDefault(Function(t) Regex.IsMatch(t.Text, "^[A-Z]*L\d"))
        If 梁线.Count = 0 Or 名 Is Nothing Then
            梁分析.MsgRadio("请选择梁线和梁的集中标注")
            Exit Sub
        End If
        Dim yT = 梁线.Max(Function(l) l.Y1), yB = 梁线.Min(Function(l) l.Y1)
        Dim x0 = 梁线.Min(Function(l) Math.Min(l.X1, l.X2)), x1 = 梁线.Max(Function(l) Math.Max(l.X1, l.X2))
        ' The kept columns are those that overlap the band between the bottom and top beam edges,
        ' sorted from left to right.
        Dim cs = 柱框.Where(Function(r) r.Bottom >= yB And r.Top <= yT).OrderBy(Function(r) r.X).ToList
        Dim zs = cs.Select(Function(r) New 柱(r.Width)).ToList, ks As New List(Of 跨)
        ' Each span links both ways with its columns. IDs start at 1 in order of adding, which is
        ' left to right.
        Dim add = Sub(a As Single, b As Single, L As 柱, R As 柱)
                      Dim k As New 跨(b - a) With {.Width = b - a, .Left = L, .Right = R, .Lcad_pt = a, .Rcad_pt = b, .ID = ks.Count + 1}
                      If L IsNot Nothing Then L.Right = k
                      If R IsNot Nothing Then R.Left = k
                      ks.Add(k)
                  End Sub
        '两端伸出柱外的是悬挑跨
        If cs.Count = 0 OrElse x0 < cs(0).Left - 100 Then add(x0, If(cs.Count = 0, x1, cs(0).Left), Nothing, zs.FirstOrDefault)
        For i = 0 To cs.Count - 2
            add(cs(i).Right, cs(i + 1).Left, zs(i), zs(i + 1))
        Next
        If cs.Count > 0 AndAlso x1 > cs.Last.Right + 100 Then add(cs.Last.Right, x1, zs.Last, Nothing)
        ' This takes texts whose X lies within one name height of the name and that sit at or
        ' below it, the name included, in order from top to bottom.
        Dim 集 = 字.Where(Function(t) Math.Abs(t.InsertionPoint.X - 名.InsertionPoint.X) < 名.Height And t.InsertionPoint.Y <= 名.InsertionPoint.Y).OrderByDescending(Function(t) t.InsertionPoint.Y).ToList
        For Each t In 字.Except(集)
            Dim x = t.FocusPoint.X
            For Each k In ks
                ' ik is 1 below the bottom edge, 2 in the middle third, and 0 otherwise. For a
                ' span from 0 to 6000, a text above at x=3000 gives 2 and one at x=1000 gives 0.
                ' Each text goes to the first span whose SetCadText returns True.
                Dim ik = If(t.InsertionPoint.Y < yB, 1, If(x > k.Lcad_pt + k.Width / 3 And x < k.Rcad_pt - k.Width / 3, 2, 0))
                If k.SetCadText(x, t.Text, ik) Then Exit For
            Next
        Next
        梁分析.梁 = ks
        梁分析.集注 = New 集中标注(String.Join(回车符, 集.Select(Function(t) t.Text)))
        分析()
    End Sub

    ''' <summary>分析上部、下部筋，各筋上下排开，画出梁、筋和集中标注</summary>
    Private Sub 分析()
        梁分析.梁图.Clear()
        梁分析.上部分析()
        梁分析.下部分析()
        ' With 梁宽 300, the lower rows start at 4800-300-1000=3500 and go down by 300 each, while
        ' the upper rows go up from 5400.
        Dim top As Single = 5400, bot As Single = 4800 - If(梁分析.集注.梁宽 = 0, 200, 梁分析.集注.梁宽) - 1000
        Dim bars As New Layer, 梁 As New Layer
        For Each g In 梁分析.梁图.Where(Function(b) b.Gjing.SL > 0)
            ' In this one-line If, the Else statements apply to every bar that is not 下部.
            If g.Gjing.GetValue = "下部" Then g.LPoint.Y = bot : bot -= 300 Else g.LPoint.Y = top : top += 300
            g.RPoint.Y = g.LPoint.Y
            bars.Add(g)
        Next
        梁.AddRange(梁分析.梁)
        梁.AddRange(梁分析.梁.SelectMany(Function(k) {k.Left, k.Right}).Where(Function(z) z IsNot Nothing).Distinct)
        梁分析.集注.InsertionPoint = New PointF(200, top + 200)
        CAD.Layers = New Layers From {{"梁", 梁}, {"钢筋", bars}, {"集注", New Layer From {梁分析.集注}}}
        图范围 = RectangleF.FromLTRB(0, bot - 500, 梁分析.梁.Last.RPoint(0) + 1000, top + 1200)
        CAD.SetCenterMatrix(图范围.Location, New PointF(图范围.Right, 图范围.Bottom))
        CAD.DrawShap()
    End Sub

    Private Sub 料表ToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 料表ToolStripButton.Click
        ' Bar rows come first and then the stirrup rows. The first cell of the first row is
        ' replaced by the beam name taken from the centralized annotation.
        Dim rows As New ArrayList(梁分析.梁图.Where(Function(b) b.Gjing.SL > 0).Select(Function(g) g.Row("")).Concat(梁分析.箍筋分析()).ToArray)
        If rows.Count > 0 Then rows(0)(0) = BiaoZhuSB.Get_Lname(梁分析.集注.Text)
        RaiseEvent onSetDataTable(rows)
    End Sub

    ''' <summary>这道梁：{集中标注, 各跨}</summary>
    Public Property TuFile As Object
        Get
            ' The setter expects this same order: index 0 is the annotation and index 1 is the
            ' spans.
            Return New Object() {梁分析.集注, 梁分析.梁}
        End Get
        Set(ByVal value As Object)
            梁分析.梁 = value(1)
            梁分析.集注 = value(0)
            分析()
        End Set
    End Property

    ''' <summary>梁图（打印区域或整道梁）白底黑线存为 jpg</summary>
    Public Sub 保存梁图(ByVal path As String)
        ' z is at most 0.1, and less when the area is wide. A width of 60000 gives z=0.0667 and a
        ' bitmap 4001 pixels wide.
        Dim r = If(PrintTU.IsEmpty, 图范围, PrintTU), z = Math.Min(0.1F, 4000 / r.Width)
        '经文件流写出：主窗口给的路径用 \ 分隔
        Using fs = IO.File.Create(path), bmp As New Bitmap(CInt(r.Width * z) + 1, CInt(r.Height * z) + 1), g = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            ' The translate and the negative Y scale map a drawing y to (r.Bottom - y) * z, so up
            ' in the drawing is up in the image.
            g.TranslateTransform(-r.X * z, r.Bottom * z)
            g.ScaleTransform(1, -1)
            ' Layer shapes are drawn first and document shapes after them, so the document shapes
            ' end up on top.
            For Each s In CAD.Layers.Values.SelectMany(Function(L) L).Concat(CAD.Document)
                s.Draw(g, z, True)
            Next
            bmp.Save(fs, Imaging.ImageFormat.Jpeg)
        End Using
    End Sub

    ''' <summary>改动前记下画布上的分界线等，供撤销</summary>
    Public Sub SaveCX()
        撤销表.Push(梁分析.DepthClone(CAD.Document))
    End Sub
    Private Sub 撤销ToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 撤销ToolStripButton.Click
        ' With an empty stack, the canvas is only redrawn.
        If 撤销表.Count > 0 Then CAD.Document = 撤销表.Pop()
        CAD.DrawShap()
    End Sub
    Private Sub 打印区域ToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 打印区域ToolStripButton.Click
        CAD.BaseTool = New Tool打印区域(CAD)
    End Sub
    ''' <summary>梁的设置（DialogSZ）；确定后按新设置重新分析这道梁</summary>
    Private Sub 设置ToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 设置ToolStripButton.Click
        ' The beam is analysed again only on OK and only when spans exist.
        If New DialogSZ().ShowDialog(Me) = DialogResult.OK AndAlso 梁分析.梁.Count > 0 Then 分析()
    End Sub
    Private Sub 分界线ToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles 分界线ToolStripButton.Click
        CAD.BaseTool = New Tool放置分界线(CAD)
    End Sub
End Class
