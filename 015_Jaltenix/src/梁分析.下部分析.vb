' Lays out the bottom longitudinal bars of the spans in 梁 and adds them to 梁图 for drawing. 下部分析
' pairs each span with its own 底筋 set, or with the shared 下部筋 default when it has none. It then
' takes bars out of each set row by row. Each bar's left end goes at the span edge or into the
' left support, and its right end goes into the same span's right support or, when 设置.F14 is set,
' into a later span the bar runs through. Bars that match in grade, diameter, row and end supports
' are merged by quantity. Each remaining bar is then coloured and given splices, and may be split
' into two groups.
Imports System.Math
Imports BiaoZhuSB
Imports CadApplication
Imports CadApplication.CADDraw
Partial Public Class 梁分析
    ''' <summary>
    ''' Shared default bottom bar set, used for any span whose 底筋 is Nothing; it is read through its
    ''' default member with True.
    ''' </summary>
    Private Shared 下部筋 As GjingP
    Public Shared 腰筋 As Gjing
    Public Shared Sub 下部分析()
        Dim tLst As New List(Of Object())
        Dim tgjing As Gjing
        For Each ii In 梁
            ' Each entry is {bar set, span}. Later code reads index 0 as the set and casts index 1
            ' back to 跨. The list keeps the order of 梁, so tLst(j + 1) is the following entry.
            Dim Obj = CType(ii, 跨).底筋, tt() As Object = {If(Obj Is Nothing, 下部筋(True), Obj), ii}
            tLst.Add(tt)
        Next
        Dim gjinglist As New List(Of 钢筋)
        For i = 0 To tLst.Count - 1
            Dim cishu As Integer = 1
            ' cishu is the row number. When GetN(cishu) returns Nothing the loop moves to the next
            ' row, and it ends only when the set's Count reaches zero.
            Do While tLst(i)(0).Count <> 0
                Dim tgjingT = tLst(i)(0).GetN(cishu)
                If tgjingT Is Nothing Then
                    cishu += 1
                Else
                    ' The row number and the "下部" tag are written onto the taken bar before it is
                    ' wrapped; Pai is compared again when bars are merged.
                    tgjingT.Pai = cishu
                    tgjingT.GetValue = "下部"
                    Dim g As New 钢筋(If(tgjingT, tgjing))
                    ' Bars go on layer G3 when 集注.isJL is set, and on G1 otherwise.
                    If 集注.isJL Then
                        g.Layer = "G3"
                    Else
                        g.Layer = "G1"
                    End If
                    Dim P2 = CType(tLst(i)(1), 跨)
                    Dim isZXing As Boolean = True
                    ' First span on the left: the bar stops TaoBao inside the span's left edge and
                    ' gets a hook only when isJL holds. A GetWanGou result of 0 gives end type
                    ' {0}; any other length gives {1, length}.
                    If P2.Left Is Nothing Then
                        g.LPoint.X = P2.LPoint(0) + 设置.TaoBao
                        If 集注.isJL Then
                            Dim 弯钩长度 As Integer = 设置.GetWanGou(g.Gjing, P2.梁高, P2)
                            If 弯钩长度 = 0 Then
                                g(0, False) = {0}
                            Else
                                g(0, False) = {1, 弯钩长度}
                            End If
                        End If
                        g.Left = P2
                    Else
                        g.Left = P2.Left
                        ' Anchorage length into the left support. A beam-type support whose span
                        ' has 腰筋 marked "查" uses the plain 设置.Lae instead. A span with no right
                        ' neighbour overrides both with diameter times Taoxmg.
                        Dim lae As Long = 设置.GetLae(g.Gjing, P2.Left)
                        If (P2.Left.类型 = "梁") And (P2.腰筋 IsNot Nothing) Then
                            If P2.腰筋.GetValue = "查" Then
                                lae = 设置.Lae(g.Gjing)
                            End If
                        End If
                        If P2.Right Is Nothing Then
                            lae = g.Gjing.ZJ * 设置.Taoxmg
                        End If
                        Dim isZidilmr As Boolean = True
                        Dim taobao As Integer = 设置.ZhuBao(P2.Left)
                        If P2.Left.类型 = "梁" Then taobao = 25
                        ' Straight anchorage is assumed and kept when the support is at least lae
                        ' + 25 wide, so lae 600 needs 625. Otherwise it is kept only if a span
                        ' lies beyond the support and that span lines up in width and level with
                        ' this one, the support is not isGong, and its MPoint is 0.
                        If P2.Left.Width < (lae + 25) Then
                            If P2.Left.Left Is Nothing Then
                                isZidilmr = False
                            Else
                                If P2.Left.Left.梁宽 - P2.Left.Left.Child > (P2.标高 - P2.梁高) Or P2.Left.Left.梁宽 < (P2.标高 - P2.梁高) Or Math.Abs(P2.梁宽 - P2.Left.Left.剩余梁宽) > 50 Or P2.Left.isGong Or P2.Left.MPoint <> 0 Then
                                    isZidilmr = False
                                End If
                            End If
                        End If
                        If P2.Left.Left Is Nothing And 集注.isJL Then isZidilmr = False
                        ' Straight: the bar starts lae before the span's left edge. Otherwise it
                        ' starts at the support's far face plus its cover ZhuBao and gets a hook
                        ' sized for that support.
                        If isZidilmr Then
                            g.LPoint.X = P2.LPoint(0) - lae
                        Else
                            g.LPoint.X = P2.Left.LPoint(0) + 设置.ZhuBao(P2.Left)
                            Dim 弯钩长度 As Integer = 设置.GetWanGou(If(tgjingT, tgjing), P2.梁高, P2.Left)
                            If 弯钩长度 = 0 Then
                                g(0, False) = {0}
                            Else
                                g(0, False) = {1, 弯钩长度}
                            End If
                        End If
                    End If
                    If 设置.F14 Then
                        ' With F14 the bar can run on through following spans. j advances while
                        ' the next span's set passes 充满G for the same bar and row, and in that
                        ' case 分离G is applied to that set. The bar ends at the first span where
                        ' continuation fails.
                        For j = i To tLst.Count - 1
                            Dim P1 = CType(tLst(j)(1), 跨)
                            ' Last span: the bar ends TaoBao inside the right edge and is hooked
                            ' only under isJL.
                            If P1.Right Is Nothing Then
                                g.Right = P1
                                g.RPoint.X = P1.RPoint(0) - 设置.TaoBao
                                If 集注.isJL Then
                                    Dim 弯钩长度 As Integer = 设置.GetWanGou(g.Gjing, P1.梁高, P1)
                                    If 弯钩长度 = 0 Then
                                        g(1, False) = {0}
                                    Else
                                        g(1, False) = {1, 弯钩长度}
                                    End If
                                End If
                                gjinglist.Add(g)
                                Exit For
                            Else
                                Dim isZYing As Boolean = True
                                If P1.Right.Right Is Nothing Then
                                    isZYing = False
                                ElseIf P1.Right.Right.梁宽 - P1.Right.Right.Child <> (P1.标高 - P1.梁高) Or Math.Abs(P1.梁宽 - P1.Right.Right.剩余梁宽) > 50 Or P1.Right.isGong Or P1.Right.MPoint <> 0 Then
                                    isZYing = False
                                ElseIf tLst(j + 1)(0).充满G(tgjingT, cishu) = False Then
                                    isZYing = False
                                Else
                                    tLst(j + 1)(0).分离G(tgjingT, cishu)
                                End If
                                If Not isZYing Then
                                    ' Right-hand anchorage mirrors the left side, measured from
                                    ' P1's right edge into P1.Right. The Taoxmg override applies
                                    ' when P1 has no left neighbour.
                                    Dim lae As Long = 设置.GetLae(g.Gjing, P1.Right)
                                    If (P1.Right.类型 = "梁") And (P1.腰筋 IsNot Nothing) Then
                                        If P1.腰筋.GetValue = "查" Then
                                            lae = 设置.Lae(g.Gjing)
                                        End If
                                    End If
                                    If P1.Left Is Nothing Then
                                        lae = g.Gjing.ZJ * 设置.Taoxmg
                                    End If
                                    Dim isZidilmr As Boolean = True
                                    If P1.Right.Width < (lae + 25) Then
                                        If P1.Right.Right Is Nothing Then
                                            isZidilmr = False
                                        Else
                                            If P1.Right.Right.梁宽 - P1.Right.Right.Child > (P1.标高 - P1.梁高) Or P1.Right.Right.梁宽 < (P1.标高 - P1.梁高) Or Math.Abs(P1.梁宽 - P1.Right.Right.剩余梁宽) > 50 Or P1.Right.isGong Or P1.Right.MPoint <> 0 Then
                                                isZidilmr = False
                                            End If
                                        End If
                                    End If
                                    If P1.Right.Right Is Nothing And 集注.isJL Then isZidilmr = False
                                    If isZidilmr Then
                                        g.RPoint.X = P1.RPoint(0) + lae
                                    Else
                                        g.RPoint.X = P1.Right.RPoint(0) - 设置.ZhuBao(P1.Right)
                                        Dim 弯钩长度 As Integer = 设置.GetWanGou(If(tgjingT, tgjing), P1.梁高, P1.Right)
                                        If 弯钩长度 = 0 Then
                                            g(1, False) = {0}
                                        Else
                                            g(1, False) = {1, 弯钩长度}
                                        End If
                                        ' With hooks at both ends, each row above the first is
                                        ' pulled in at both ends by XPaisJ per row. For example,
                                        ' row 3 with XPaisJ 25 moves each end 50 inward.
                                        If g.Ltyp(0) <> 0 And g.Rtyp(0) <> 0 Then
                                            g.LPoint.X += 设置.XPaisJ * (cishu - 1)
                                            g.RPoint.X -= 设置.XPaisJ * (cishu - 1)
                                        End If
                                    End If
                                    g.Right = P1.Right
                                    gjinglist.Add(g)
                                    Exit For
                                End If
                            End If
                        Next
                    Else
                        ' Without F14 each bar ends within its own span, using the same right-end
                        ' rules as above.
                        If P2.Right Is Nothing Then
                            g.Right = P2
                            g.RPoint.X = P2.RPoint(0) - 设置.TaoBao
                            If 集注.isJL Then
                                Dim 弯钩长度 As Integer = 设置.GetWanGou(g.Gjing, P2.梁高, P2)
                                If 弯钩长度 = 0 Then
                                    g(1, False) = {0}
                                Else
                                    g(1, False) = {1, 弯钩长度}
                                End If
                            End If
                            gjinglist.Add(g)
                        Else
                            g.Right = P2.Right
                            Dim lae As Long = 设置.GetLae(g.Gjing, P2.Right)
                            If (P2.Right.类型 = "梁") And (P2.腰筋 IsNot Nothing) Then
                                If P2.腰筋.GetValue = "查" Then
                                    lae = 设置.Lae(g.Gjing)
                                End If
                            End If
                            If P2.Left Is Nothing Then
                                lae = g.Gjing.ZJ * 设置.Taoxmg
                            End If
                            Dim isZidilmr As Boolean = True
                            If P2.Right.Width < (lae + 25) Then
                                If P2.Right.Right Is Nothing Then
                                    isZidilmr = False
                                Else
                                    If P2.Right.Right.梁宽 - P2.Right.Right.Child > (P2.标高 - P2.梁高) Or P2.Right.Right.梁宽 < (P2.标高 - P2.梁高) Or Math.Abs(P2.梁宽 - P2.Right.Right.剩余梁宽) > 50 Or P2.Right.isGong Or P2.Right.MPoint <> 0 Then
                                        isZidilmr = False
                                    End If
                                End If
                            End If
                            If P2.Right.Right Is Nothing And 集注.isJL Then isZidilmr = False
                            If isZidilmr Then
                                g.RPoint.X = P2.RPoint(0) + lae
                            Else
                                g.Right = P2.Right
                                g.RPoint.X = P2.Right.RPoint(0) - 设置.ZhuBao(P2.Right)
                                Dim 弯钩长度 As Integer = 设置.GetWanGou(If(tgjingT, tgjing), P2.梁高, P2.Right)
                                If 弯钩长度 = 0 Then
                                    g(1, False) = {0}
                                Else
                                    g(1, False) = {1, 弯钩长度}
                                End If
                                If g.Ltyp(0) <> 0 And g.Rtyp(0) <> 0 Then
                                    g.LPoint.X += 设置.XPaisJ * (cishu - 1)
                                    g.RPoint.X -= 设置.XPaisJ * (cishu - 1)
                                End If
                            End If
                            gjinglist.Add(g)
                        End If
                    End If
                End If
            Loop
        Next
        ' Merging keeps the first bar of each group, adds the others' SL to it and sets theirs to
        ' 0. Bars already at 0 are never used as group heads.
        For i = 0 To gjinglist.Count - 1
            Dim gjing As 钢筋 = gjinglist(i)
            If gjing.Gjing.SL > 0 Then
                For j = i + 1 To gjinglist.Count - 1
                    Dim tp = gjinglist(j)
                    ' Object.Equals compares the end supports and treats two Nothing values as
                    ' equal.
                    If gjing.Gjing.JB = tp.Gjing.JB And gjing.Gjing.ZJ = tp.Gjing.ZJ And Object.Equals(gjing.Right, tp.Right) And Object.Equals(gjing.Left, tp.Left) And gjing.Gjing.Pai = tp.Gjing.Pai Then
                        With gjing
                            .Gjing.SL += tp.Gjing.SL
                            tp.Gjing.SL = 0
                        End With
                    End If
                Next
            End If
        Next
        ' Bars whose BGjing text contains "$" are left out of drawing.
        Dim oo = gjinglist.Where(Function(p2) p2.BGjing.Contains("$") = False)
        For j = 0 To oo.Count - 1
            oo(j).PenColor = Drawing.Color.Orange
            If 设置.isFenW Then
                Dim xlst = GetSfwei(1)
                Dim taishu As Integer = oo(j).Gjing.SL
                ' The clone is taken before SetJetou changes the bar, so the second group starts
                ' from the unspliced bar.
                Dim tspFD As 钢筋 = DepthClone(oo(j))
                If SetJetou(oo(j), xlst) AndAlso taishu > 1 Then
                    ' CInt rounds half to even. With 5 bars, s1 is 2 and the clone gets 3; with 3
                    ' bars, s1 is 2 and the clone gets 1.
                    Dim s1 As Integer = CInt(taishu / 2)
                    oo(j).Gjing.SL = s1
                    ' The ends are reassigned from the original, so the clone refers to the same
                    ' support objects as the bar it was split from.
                    tspFD.Left = oo(j).Left
                    tspFD.Right = oo(j).Right
                    tspFD.Gjing.SL = taishu - s1
                    SetJetou(tspFD, xlst)
                    梁图.Add(tspFD)
                End If
            Else
                放接头(oo(j))
            End If
            梁图.Add(oo(j))
        Next
    End Sub
End Class
