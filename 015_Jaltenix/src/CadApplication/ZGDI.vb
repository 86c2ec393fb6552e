Imports System.Drawing
Imports System.Text.RegularExpressions
Namespace Global.ZGDI
    ''' <summary>画布上的说明文字和图形的复制</summary>
    Public Class ZGDI
        ''' <summary>
        ''' 在画布坐标 (x, y) 写字，高 h、转 angle 度；align 0 左 1 中 2 右；vAlign 1 时 (x, y) 是字的竖向中点，否则是底边
        ''' </summary>
        Public Shared Sub DrawString(ByVal g As Graphics, ByVal s As String, ByVal x As Single, ByVal y As Single, ByVal h As Single, ByVal c As Color, ByVal angle As Single, Optional ByVal align As Integer = 0, Optional ByVal vAlign As Integer = 0, Optional ByVal FontName As String = "宋体")
            ' a is the angle in radians; d is the offset, which is half the text height when
            ' vAlign is 1 and 0 otherwise.
            Dim a = angle * Math.PI / 180, d = If(vAlign = 1, h / 2, 0)
            Dim t As New CadApplication.CADDraw.CAD_Text(s, h, angle, c.ToArgb, align, FontName, 0)
            ' Shifts the point by d along (sin a, −cos a); with angle 0, h 100 and vAlign 1 the
            ' point becomes (x, y − 50). Draw uses zoom 1 because x and y are already canvas
            ' coordinates.
            t.InsertionPoint = New PointF(x + d * Math.Sin(a), y - d * Math.Cos(a))
            t.Draw(g, 1)
        End Sub
        ''' <summary>尺寸标注：画布坐标 (x1, y1)-(x2, y2) 的尺寸线、两端斜短线，中间写长度</summary>
        Public Shared Sub DrawLabel(ByVal g As Graphics, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal zoom As Single)
            ' A pen of width 0 draws one-pixel lines at any scale; each end tick sits at 45° to
            ' the dimension line and reaches 50·zoom to both sides of its end.
            Dim p As New Pen(Color.Cyan, 0), a = Math.Atan2(y2 - y1, x2 - x1), d = 50 * zoom
            Dim dx = CSng(d * Math.Cos(a + Math.PI / 4)), dy = CSng(d * Math.Sin(a + Math.PI / 4))
            g.DrawLine(p, x1 * zoom, y1 * zoom, x2 * zoom, y2 * zoom)
            g.DrawLine(p, x1 * zoom - dx, y1 * zoom - dy, x1 * zoom + dx, y1 * zoom + dy)
            g.DrawLine(p, x2 * zoom - dx, y2 * zoom - dy, x2 * zoom + dx, y2 * zoom + dy)
            '字不倒写
            Dim deg = a * 180 / Math.PI
            ' Keeps the text angle in (−90, 90]; a line drawn right to left at 180° is written at
            ' 0°.
            If deg > 90 Then deg -= 180 Else If deg <= -90 Then deg += 180
            ' The printed number is the unscaled length, while the lines above were scaled by
            ' zoom; (0,0)-(3000,4000) at zoom 0.1 prints 5000.
            DrawString(g, Math.Round(CadApplication.Geometry.GetLength(x1, y1, x2, y2)), (x1 + x2) / 2 * zoom, (y1 + y2) / 2 * zoom, 100 * zoom, Color.Cyan, deg, 1)
        End Sub
        ''' <summary>深拷贝（柱轮廓、柱大样）</summary>
        Public Shared Function Copy(ByVal obj As Object) As Object
            Return Jaltenix.梁分析.DepthClone(obj)
        End Function
    End Class

    ''' <summary>筏板钢筋规格“级别直径@间距”（如 C14@200）的读法；没有配筋时是“@@@@”</summary>
    Public Module SHandle
        '规格：@ 前的级别直径
        Public Function GetGG(ByVal s As String) As String
            ' Takes the text before the first @, and Nothing counts as empty; "C14@200" gives
            ' "C14".
            Return Split(If(s, ""), "@")(0).Trim()
        End Function
        '直径：规格末尾的数
        Public Function GetZj(ByVal s As String) As Single
            ' Val of the trailing number, so "C14" gives 14, and a spec without trailing digits
            ' gives 0.
            Return Val(Regex.Match(GetGG(s), "\d+(\.\d+)?$").Value)
        End Function
        '间距：@ 后的数
        Public Function GetSpa(ByVal s As String) As Integer
            ' The first run of digits right after an @; "C14@200" gives 200, and no match gives 0.
            Return Val(Regex.Match(If(s, ""), "(?<=@)\d+").Value)
        End Function
    End Module

    ''' <summary>设置里的公式：Eval 算式（交给 Publics.Compute），Eval2 条件（含 &lt; &gt; = 比较）</summary>
    Public Module Formula
        Public Function Eval(ByVal s As String) As String
            Return New Publics.Compute().Eval(s)
        End Function
        '有比较时各段算出后逐个比较，都成立为 "yes"，否则 "no"；没有比较时是算出的数
        Public Function Eval2(ByVal s As String) As String
            ' The capturing group keeps each operator in the split result at the odd indexes.
            ' Two-character operators come first in the alternation, so "<=" is not cut into "<"
            ' and "="; for example "1+1<=3" splits into "1+1", "<=", "3".
            Dim p = Regex.Split(If(s, "").Replace(" ", ""), "(<=|>=|<>|=|<|>)")
            If p.Length = 1 Then Return Val(Eval(p(0)))
            For i = 1 To p.Length - 2 Step 2
                ' Each operator compares its two neighbours, so "1<2<3" checks 1<2 and then 2<3;
                ' "<>" passes for any c ≠ 0 and "<=" for c ≤ 0.
                Dim c = Math.Sign(Val(Eval(p(i - 1))) - Val(Eval(p(i + 1)))), o = p(i)
                If Not ((c < 0 And o.Contains("<")) Or (c > 0 And o.Contains(">")) Or (c = 0 And o.Contains("="))) Then Return "no"
            Next
            Return "yes"
        End Function
    End Module
End Namespace
