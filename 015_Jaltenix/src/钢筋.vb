Imports System.Text.RegularExpressions
Imports CadApplication.CADDraw
''' <summary>钢筋的算法：解析图 = 按梁的跨、支座分析出的筋</summary>
Public Enum 计算方法
    解析图
End Enum

''' <summary>
''' 回车 is the separator that 跨.Draw splits on to count label lines.
''' </summary>
Public Module 自定义常量单元
    ''' <summary>多行标注的换行</summary>
    Public Const 回车符 As String = vbCrLf, 回车 As String = 回车符
End Module

''' <summary>
''' 梁分析出的一根（一束）纵筋：Left、Right 是两端所在的支座（柱）或跨，LPoint、RPoint 是两端的图上点，
''' Ltyp、Rtyp 是端部：{0} 无弯钩，{1, 钩长}（负值向下）。JeTou 是接头。
''' </summary>
<Serializable()> Public Class 钢筋
    Inherits BaseShape
    Public Gjing As BiaoZhuSB.Gjing
    Public Left, Right As Object
    Public LPoint, RPoint As PointF
    ''' <summary>
    ''' Both ends start as {0}, meaning no hook.
    ''' </summary>
    Public Ltyp As Integer() = {0}, Rtyp As Integer() = {0}
    Public JeTou As New List(Of 接头)
    Public Sub New(ByVal g As BiaoZhuSB.Gjing)
        Gjing = g
        PenColor = Color.Lime
    End Sub
    ''' <summary>端部（0 左 1 右；反向时 0 右 1 左）</summary>
    Default Public Property 端(ByVal i As Integer, ByVal 反向 As Boolean) As Integer()
        Get
            ' The Xor swaps ends when 反向 is set: (0, False) and (1, True) both reach Ltyp.
            Return If((i = 0) Xor 反向, Ltyp, Rtyp)
        End Get
        Set(ByVal value As Integer())
            ' Stores the given array itself, not a copy.
            If (i = 0) Xor 反向 Then Ltyp = value Else Rtyp = value
        End Set
    End Property
    ''' <summary>两端弯钩的长</summary>
    Public ReadOnly Property Lgo As Integer
        Get
            ' Absolute value, so a downward (negative) hook still adds its length.
            Return If(Ltyp.Length > 1, Math.Abs(Ltyp(1)), 0)
        End Get
    End Property
    Public ReadOnly Property Rgo As Integer
        Get
            Return If(Rtyp.Length > 1, Math.Abs(Rtyp(1)), 0)
        End Get
    End Property
    ''' <summary>直段长</summary>
    Public ReadOnly Property GetLong As Integer
        Get
            ' Straight length only, from X values; 300~13600 gives 13300.
            Return RPoint.X - LPoint.X
        End Get
    End Property
    Public ReadOnly Property Zj As Integer
        Get
            Return Gjing.ZJ
        End Get
    End Property
    ''' <summary>筋的标注，如 2C25（分束后是这一束的根数）</summary>
    Public ReadOnly Property BGjing As String
        Get
            ' Example "2C25". After bundles are split, SL is the count in this bundle.
            Return Gjing.SL & Gjing.JB & Gjing.ZJ
        End Get
    End Property
    ''' <summary>加一个接头；替换时先去掉原有的</summary>
    Public Sub AddJeTou(ByVal j As 接头, ByVal 替换 As Boolean)
        If 替换 Then JeTou.Clear()
        JeTou.Add(j)
    End Sub

    ''' <summary>料表的一行：名称、简图编号、尺寸（钩+直段+钩，搭接长计入）、规格、根数、备注</summary>
    Public Function Row(ByVal name As String) As String()
        ' Length includes laps: 13300 plus one 1000 lap gives 14300.
        Dim L = GetLong + JeTou.Sum(Function(j) j.Lcang), code = 简图编号.直条B, s As String = L
        ' Example: both hooks 600 gives code 两钩B and "600+14300+600".
        If Lgo > 0 And Rgo > 0 Then
            code = 简图编号.两钩B : s = Lgo & "+" & L & "+" & Rgo
        ElseIf Lgo > 0 Then
            code = 简图编号.左钩B : s = Lgo & "+" & L
        ElseIf Rgo > 0 Then
            code = 简图编号.右钩B : s = L & "+" & Rgo
        End If
        ' Anything whose GetValue is not "下部" is reported as top, and the joint count is appended,
        ' as in "上部1排 接头1".
        Return {name, code, s, Gjing.JB & Gjing.ZJ, Gjing.SL, If(Gjing.GetValue = "下部", "下部", "上部") & Gjing.Pai & "排" & If(JeTou.Count > 0, " 接头" & JeTou.Count, ""), ""}
    End Function

    Public Overrides Sub Draw(ByVal g As Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
        ' The pen is disposed by hand at the end, not by Using.
        Dim p As New Pen(If(Black, Color.Black, If(Show = DisplayMode.Select, Color.Red, PenColor)), 0), y = LPoint.Y * zoom
        '钩向梁内：上部筋向下，下部筋向上
        Dim d = If(Gjing.GetValue = "下部", 1, -1) * zoom
        g.DrawLine(p, LPoint.X * zoom, y, RPoint.X * zoom, y)
        g.DrawLine(p, LPoint.X * zoom, y, LPoint.X * zoom, y + Lgo * d)
        g.DrawLine(p, RPoint.X * zoom, y, RPoint.X * zoom, y + Rgo * d)
        For Each j In JeTou
            ' Each joint is drawn as a lap line of length Lcang centred 40 above the bar, plus a
            ' 120-high tick at X.
            g.DrawLine(p, (j.X - j.Lcang / 2) * zoom, y - 40 * zoom, (j.X + j.Lcang / 2) * zoom, y - 40 * zoom)
            g.DrawLine(p, j.X * zoom, y - 60 * zoom, j.X * zoom, y + 60 * zoom)
        Next
        ' The label shows the straight length only, centred under the bar.
        ZGDI.ZGDI.DrawString(g, BGjing & " L=" & GetLong, (LPoint.X + RPoint.X) / 2 * zoom, (LPoint.Y + 30) * zoom, 100 * zoom, p.Color, 0, 1)
        p.Dispose()
    End Sub
    Public Overrides Function IntersectsWith(ByVal rect As RectangleF) As Boolean
        ' Hit-testing uses the straight segment; hooks and joint marks are not selectable.
        Return New X_Line(LPoint, RPoint).isIntersect(rect)
    End Function
End Class

''' <summary>钢筋上的一个接头：X 处，类型（接头类型），Lcang 搭接（焊接）长，对焊、套筒为 0</summary>
<Serializable()> Public Class 接头
    ''' <summary>
    ''' Lcang stays 0 unless the constructor stores it.
    ''' </summary>
    Public X As Single, 类型 As 接头类型, Lcang As Single
    Public Sub New(ByVal Gang As 钢筋, ByVal jt As Integer, ByVal L As Single, ByVal nx As Single)
        类型 = jt : X = nx
        ' Only lap and weld types keep L; any other type leaves Lcang at 0.
        If 类型 = 接头类型.搭接 Or 类型 = 接头类型.单面焊 Or 类型 = 接头类型.双面焊 Then Lcang = L
    End Sub
End Class

''' <summary>
''' 集中标注：梁名(跨数) 截面、箍筋(肢数)、上部通长筋;下部通长筋、腰筋，一行一项。
''' 类型是梁名的字母（KL、L、JL...），isJL 为基础梁。
''' </summary>
<Serializable()> Public Class 集中标注
    Inherits CAD_Text
    Public Sub New(ByVal t As String)
        ' Label text height 200, in yellow.
        MyBase.New(t, 200, 0, Color.Yellow.ToArgb, 0, "", 0)
    End Sub
    Public ReadOnly Property 类型 As String
        Get
            ' The leading capital letters of the name returned by Get_Lname.
            Return Regex.Match(BiaoZhuSB.Get_Lname(Text), "^[A-Z]+").Value
        End Get
    End Property
    Public ReadOnly Property isJL As Boolean
        Get
            ' Any type beginning with "J" counts.
            Return 类型.StartsWith("J")
        End Get
    End Property
    Public ReadOnly Property 梁宽 As Integer
        Get
            ' Every read re-parses the text; nothing is cached.
            Return New BiaoZhuSB.Jiemian(BiaoZhuSB.CText_3(Text)).W
        End Get
    End Property
    Public ReadOnly Property 梁高 As Integer
        Get
            Return New BiaoZhuSB.Jiemian(BiaoZhuSB.CText_3(Text)).H
        End Get
    End Property
    Public ReadOnly Property 箍高 As Integer()
        Get
            Dim j As New BiaoZhuSB.Jiemian(BiaoZhuSB.CText_3(Text))
            ' The two stirrup heights from the section, in order {H1, H2}.
            Return {j.H1, j.H2}
        End Get
    End Property
    Public ReadOnly Property 箍筋 As BiaoZhuSB.Gujing
        Get
            Dim g As New BiaoZhuSB.Gujing(Text)
            ' Gives Nothing rather than a stirrup with a zero diameter.
            Return If(g.ZJ > 0, g, Nothing)
        End Get
    End Property
End Class
