Imports System.Drawing
Namespace Global.ZGDI
    ''' <summary>画布上的说明文字和图形的复制</summary>
    Public Class ZGDI
        ''' <summary>
        ''' 在画布坐标 (x, y) 写字，高 h、转 angle 度；align 0 左 1 中 2 右；vAlign 1 时 (x, y) 是字的竖向中点，否则是底边
        ''' </summary>
        Public Shared Sub DrawString(ByVal g As Graphics, ByVal s As String, ByVal x As Single, ByVal y As Single, ByVal h As Single, ByVal c As Color, ByVal angle As Single, Optional ByVal align As Integer = 0, Optional ByVal vAlign As Integer = 0, Optional ByVal FontName As String = "宋体")
            Dim a = angle * Math.PI / 180, d = If(vAlign = 1, h / 2, 0)
            Dim t As New CadApplication.CADDraw.CAD_Text(s, h, angle, c.ToArgb, align, FontName, 0)
            t.InsertionPoint = New PointF(x + d * Math.Sin(a), y - d * Math.Cos(a))
            t.Draw(g, 1)
        End Sub
        ''' <summary>深拷贝（柱轮廓、柱大样）</summary>
        Public Shared Function Copy(ByVal obj As Object) As Object
            Return Jaltenix.梁分析.DepthClone(obj)
        End Function
    End Class
End Namespace
