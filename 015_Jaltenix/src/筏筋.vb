Imports CadApplication.CADDraw

''' <summary>
''' 筏板的一组钢筋（FaBanFil.生成钢筋）：Gjing 是根数、级别、直径，Point1—Point2 是钢筋线（Controls(0)、(1)），
''' 其后的 Controls 是接头（筏接）；Left、Right 是两端所碰的边（筏板边线、集水坑、承台，没有时 Nothing）。
''' </summary>
<Serializable()>
Public Class 筏筋
    Inherits BaseShape
    Public Gjing As BiaoZhuSB.Gjing
    Public Left, Right As Object
    Public 编号 As 筏筋编号

    ''' <summary>
    ''' The two end points are added first, so Controls(0) and (1) are always the line ends and
    ''' joints follow from index 2.
    ''' </summary>
    Public Sub New(ByVal g As BiaoZhuSB.Gjing)
        Gjing = g
        Controls.Add(New C_PointF)
        Controls.Add(New C_PointF)
    End Sub

    Public ReadOnly Property Point1 As C_PointF
        Get
            Return Controls(0)
        End Get
    End Property

    Public ReadOnly Property Point2 As C_PointF
        Get
            Return Controls(1)
        End Get
    End Property

    Public ReadOnly Property Length As Single
        Get
            ' Straight-line distance between the two ends.
            Return Geometry.GetLength(Point1.Point, Point2.Point)
        End Get
    End Property

    Private ReadOnly Property 接头 As List(Of 筏接)
        Get
            ' A fresh filtered list on every read, in Controls order; adding to it does not change
            ' the bar.
            Return Controls.OfType(Of 筏接).ToList
        End Get
    End Property

    ''' <summary>一根的下料长：线长加各接头的搭接长</summary>
    Public ReadOnly Property GetLong As Integer
        Get
            ' Example: a 20000 line with two 1000 laps gives 22000. The Single sum is converted to
            ' Integer.
            Return Length + 接头.Sum(Function(k) k.Lcang)
        End Get
    End Property

    ''' <summary>
    ''' 按定尺长（筏设.F4）布接头，类型为 筏设.F5：每根定尺筋接上一根时少走一个接头长（JiChu.Llae），
    ''' 如 9000 定尺、接头长 0 的 20000 长筋在 9000、18000 处各一个接头。
    ''' </summary>
    Public Sub AddNewJeTou()
        ' Removes every joint before laying new ones, so repeated calls do not pile them up.
        Controls.RemoveRange(2, Controls.Count - 2)
        Dim t As 接头类型 = JiChu.筏设.F5, lc As Integer = JiChu.Llae(t, Gjing)
        Dim d As Single = JiChu.筏设.F4 - lc
        ' No joints when the stock length does not exceed the lap; otherwise the loop below would
        ' never advance.
        If d <= 0 Then Return
        Dim x As Single = d
        ' A joint is placed only if its lap still ends inside the line. With 9000 stock and a 1000
        ' lap, d = 8000, so a 20000 bar gets joints at 8000 and 16000, and 24000 ends the loop.
        Do While x + lc < Length
            ' Each joint takes the bar's layer and points back to this bar, which 筏接.Draw needs to
            ' find its position.
            CopyAddJeTou(New 筏接 With {.X = x, .Type = t, .Lcang = lc, .Layer = Layer, .LayerID = LayerID, .Gjing = Me})
            x += d
        Loop
    End Sub

    Public Sub CopyAddJeTou(ByVal k As 筏接)
        ' Appends as given, without checking X or order.
        Controls.Add(k)
    End Sub

    ''' <summary>按各接头的类型重算接头长</summary>
    Public Sub CalculationJT()
        For Each k In 接头
            ' Only the lap length is recomputed; joint positions stay as they are.
            k.Lcang = JiChu.Llae(k.Type, Gjing)
        Next
    End Sub

    ''' <summary>料表的一行：编号、简图（直条）、下料长、规格、根数、备注（接头数）</summary>
    Public ReadOnly Property GetRow As String()
        Get
            Dim n = 接头.Count
            ' The number column is empty when no 编号 is set. Length is GetLong, so laps are
            ' included; the remark counts joints.
            Return New String() {If(编号 Is Nothing, "", 编号.IDname.Text), 简图编号.直条B, GetLong, Gjing.JB & Gjing.ZJ, Gjing.SL, If(n > 0, "接头:" & n, ""), ""}
        End Get
    End Property

    Public Overrides Sub Draw(ByVal g As Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
        ' A zero-width pen is used; the bar is red while selected unless drawing black.
        Using p As New Pen(If(Black, Color.Black, If(Show = DisplayMode.Select, Color.Red, PenColor)), 0)
            g.DrawLine(p, Point1.X * zoom, Point1.Y * zoom, Point2.X * zoom, Point2.Y * zoom)
        End Using
        For Each k In 接头
            k.Draw(g, zoom, Black)
        Next
        ' The number is drawn last so it sits over the bar and its joints.
        If 编号 IsNot Nothing Then 编号.Draw(g, zoom, Black)
    End Sub
End Class

''' <summary>筏筋的接头：在钢筋上离 Point1 X 处，Lcang 是接头（搭接）长；Gjing 是所在的筏筋</summary>
<Serializable()>
Public Class 筏接
    Inherits BaseShape
    Public X As Single
    Public Type As 接头类型
    Public Lcang As Integer
    Public Gjing As 筏筋

    Public Overrides Sub Draw(ByVal g As Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
        ' t is the joint's fraction along the bar. X = 9000 on a 20000 bar from (0,0) to (20000,0)
        ' gives t = 0.45 and a centre at (9000,0).
        Dim a = Gjing.Point1.Point, b = Gjing.Point2.Point, t = X / Gjing.Length
        Using p As New Pen(If(Black, Color.Black, Color.Red), 0)
            ' A 6-pixel circle centred on the point, the same size at every zoom.
            g.DrawEllipse(p, (a.X + (b.X - a.X) * t) * zoom - 3, (a.Y + (b.Y - a.Y) * t) * zoom - 3, 6, 6)
        End Using
    End Sub
End Class

''' <summary>筏筋的编号文字：IDname 写在 Point 处</summary>
<Serializable()>
Public Class 筏筋编号
    Inherits BaseShape
    ''' <summary>
    ''' Text height 300 in cyan; Point and Move act on this text only.
    ''' </summary>
    Public IDname As New CAD_Text("", 300, 0, Color.Cyan.ToArgb, 1, "", 0)

    Public Property Point As PointF
        Get
            Return IDname.InsertionPoint
        End Get
        Set(ByVal value As PointF)
            IDname.InsertionPoint = value
        End Set
    End Property

    Public Overrides Sub Move(ByVal x As Single, ByVal y As Single)
        IDname.Move(x, y)
    End Sub

    Public Overrides Sub Draw(ByVal g As Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
        IDname.Draw(g, zoom, Black)
    End Sub
End Class
