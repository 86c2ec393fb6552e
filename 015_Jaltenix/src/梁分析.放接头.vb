' Places 接头 objects along a 钢筋 whose total length (Lgo plus Rgo plus GetLong) exceeds 设置.Ycai for
' its diameter. The joints are spaced Ycai minus an overlap lmz apart, and the first one is moved
' when the leftover end piece would be too short.
Imports MappingCAD.GangjingCls18
Imports ZGDI
Partial Public Class 梁分析
    Public Shared 设置 As 设置

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Shared Sub 放接头(ByRef Gang As 钢筋)
        Dim dd = Gang.Lgo + Gang.Rgo + Gang.GetLong
        Dim tb = 设置.Ycai(Gang.Gjing.ZJ)
        Dim jt = 设置(Gang.Gjing.ZJ)
        ' A negative 设置 value for the diameter means no joints are placed.
        If dd > tb AndAlso jt >= 0 Then
            Dim x As Single = tb
            ' lmz is an Integer, so the Single values assigned below are rounded; any jt other
            ' than 0, 3 or 4 leaves it 0.
            Dim lmz = 0
            If jt = 0 Then
                lmz = 设置.Lle(Gang.Gjing)
                lmz = New 接头(Gang, jt, lmz, 0.0F).Lcang
            End If
            If jt = 3 Then lmz = Gang.Zj * 设置.F20
            If jt = 4 Then lmz = Gang.Zj * 设置.F21


            Dim Lc1 As Single = 设置.Ycai(Gang.Gjing.ZJ) - lmz
            Dim Xs = dd / Lc1
            Dim zxs = CInt(Math.Truncate(Xs))
            ' For example, dd 20000 and Lc1 9000 give Xs 2.22 and xl 2000, the remainder after the
            ' whole spans.
            Dim kyu = Xs - zxs
            Dim xl = Lc1 * kyu
            ' A short remainder, or 模长 below 判断, puts the first joint at 3000 instead of tb.
            If xl - Gang.Rgo < 1000 Then
                x = 3000
            Else
                Dim 模长 = CInt(x - xl)
                Dim 判断 As Single = Math.Max(Gang.Gjing.ZJ * 35.0F, 500.0F)
                If lmz > 0 Then 判断 = CSng(Math.Max(1.3 * lmz, 500))
                If 模长 < 判断 Then
                    x = 3000
                End If
            End If
            ' Turns the offset into an X coordinate, with the overlap centred on it.
            x = x - Gang.Lgo - lmz * 0.5 + Gang.LPoint.X
            Do While x <= Gang.RPoint.X
                ' jt is read again for each joint.
                jt = 设置(Gang.Gjing.ZJ)
                Dim newtou As New 接头(Gang, jt, lmz, 0.0F)
                newtou.X = x
                Gang.AddJeTou(newtou, False)
                x += Lc1
            Loop
        End If
    End Sub
End Class
