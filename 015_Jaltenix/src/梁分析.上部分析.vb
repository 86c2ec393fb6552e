' Builds the top longitudinal bars of a continuous beam from each span's left-support, mid-span
' and right-support bar sets, then tidies them and adds them to 梁图. 上部分析 first flattens every span
' of 梁 into an ordered list of {bar set, span, slot} entries. It then walks that list and pulls
' bars out row by row. A bar keeps extending across the following entries while they carry it
' through, and each end is fixed by a cut-off, a lap or an anchorage. Later passes join
' overlapping pieces, re-anchor ends into outermost columns and merge identical bars, and the last
' pass places splices and emits the bars.
Imports System.Math
Partial Public Class 梁分析
#Region "上部分析"
    Public Shared Sub 上部分析()
        ' Each entry holds {bar set, span, slot}, where slot 0 is the left-support bars, 1 the
        ' mid-span bars and 2 the right-support bars. A span with both neighbours adds them in the
        ' order 0, 1, 2. So the entry after a slot-0 entry is the same span's mid set, and the
        ' entry after a slot-2 entry belongs to the next span.
        Dim 支座 As New List(Of Object())
        For Each j As 跨 In 梁
            If j.Left IsNot Nothing And j.Right IsNot Nothing Then
                Dim ls As Object()
                Dim 上中 = j.上中筋
                ' A missing set is replaced by a new 上部筋(False), so every entry has a non-null set
                ' for the Count, GetN and 上通 calls made later.
                If 上中 Is Nothing Then
                    上中 = 上部筋(False)
                Else
                End If
                ls = New Object() {上中, j, 1}
                Dim 上左 = j.上左筋
                If 上左 Is Nothing Then
                    上左 = 上部筋(False)
                Else
                End If
                上左 = New Object() {上左, j, 0}
                Dim 上右 = j.上右筋
                If 上右 Is Nothing Then
                    上右 = 上部筋(False)
                Else
                End If

                上右 = New Object() {上右, j, 2}

                支座.Add(上左)
                支座.Add(ls)
                支座.Add(上右)
            Else
                ' A span missing a neighbour adds no mid-span entry. With no left neighbour it
                ' adds only slot 2, and with no right neighbour only slot 0. With neither, it adds
                ' slot 2 first and then slot 0.
                If j.Left Is Nothing Then

                    Dim 上右 = j.上右筋
                    If 上右 Is Nothing Then
                        上右 = 上部筋(False)
                    Else
                    End If

                    Dim ls = New Object() {上右, j, 2}
                    支座.Add(ls)
                End If
                If j.Right Is Nothing Then
                    Dim 上左 = j.上左筋
                    If 上左 Is Nothing Then
                        上左 = 上部筋(False)
                    Else
                    End If
                    Dim ls = New Object() {上左, j, 0}
                    支座.Add(ls)

                End If
            End If
        Next
        ' 上分 collects the finished bars. One 钢筋 can cover several entries when it runs through
        ' them.
        Dim 上分 As New List(Of 钢筋)
        For i = 0 To 支座.Count - 1
            ' Rows are numbered from 1. When GetN has nothing for row psnum, the loop moves on to
            ' the next row.
            Dim psnum As Integer = 1
            ' The loop ends only when the set's Count reaches zero. Nothing in this method removes
            ' from a set directly, so termination depends on the calls made on the set.
            While 支座(i)(0).Count <> 0
                Dim tmp = 支座(i)(0).GetN(psnum)
                If tmp Is Nothing Then
                    psnum += 1
                    Continue While
                End If
                ' The row number is stamped on the source bar before the 钢筋 is built from it. The
                ' merge passes below compare this row through Gjing.Pai.
                tmp.Pai = psnum
                tmp.JB = If(tmp.JB = "", "", tmp.JB)
                Dim 上筋 = New 钢筋(tmp)
                ' Bars with an empty JB go on 机注 or 机计 depending on 集注.isJL. Bars with any JB go
                ' on 机标.
                If tmp.JB = "" Then
                    If 集注.isJL Then
                        上筋.Layer = "机注"
                    Else
                        上筋.Layer = "机计"
                    End If
                Else
                    上筋.Layer = "机标"
                End If

                Dim left上筋 As 跨 = 支座(i)(1)
                ' tag stays True only if no branch below closes the bar at this entry. In that
                ' case the bar runs on through the following entries.
                Dim tag As Boolean = True
                Select Case 支座(i)(2)
                    Case 0
                        '左上筋
                        上筋.Left = left上筋.Left

                        ' Straight anchorage into the left neighbour is tried, with lae+25 as the
                        ' length to fit. If it fits and isJL is off, the bar starts lae short of
                        ' the neighbour's right point. Otherwise it starts at the neighbour's left
                        ' point plus ZhuBao and takes a GetWanGou hook at end 0, stored as {0} for
                        ' none or {1, length}.
                        Dim lae = 设置.GetLae(上筋.Gjing, left上筋.Left)
                        If 左上直锚(上筋.Gjing, left上筋, lae + 25) And 集注.isJL = False Then
                            上筋.LPoint.X = left上筋.Left.RPoint(0) - lae
                        Else
                            上筋.LPoint.X = left上筋.Left.LPoint(0) + 设置.ZhuBao(left上筋.Left)

                            Dim 弯勾 As Integer = 设置.GetWanGou(tmp, left上筋.梁高, left上筋.Left)

                            If 弯勾 = 0 Then
                                上筋(0, False) = New Integer() {0}
                            Else
                                上筋(0, False) = New Integer() {1, 弯勾}
                            End If

                        End If
                        ' With no right neighbour, 右挑端部 finishes the bar and it is closed here.
                        If left上筋.Right Is Nothing Then                                             'left上筋所在跨没有右跨
                            右挑端部(psnum, left上筋, 上筋)
                            上分.Add(上筋)
                            tag = False
                        Else                                                                                                                    'left上筋所在跨有右跨
                            ' Entry i+1 is this span's mid-span set. If that set does not carry
                            ' the bar at row psnum, the bar stops inside the span.
                            If 支座(i + 1)(0).上通(tmp, psnum) = False Then
                                Dim len As Long
                                ' The cut-off is len/GetPan, where len is the larger of this
                                ' span's width and the width of the span beyond the left
                                ' neighbour. For example, widths 6000 and 7200 with GetPan
                                ' returning 3 put the end 2400 past the span's left point.
                                len = If(left上筋.Left.Left Is Nothing, left上筋.Width, Math.Max(left上筋.Left.Left.Width, left上筋.Width))

                                上筋.RPoint.X = left上筋.LPoint(0) + len / 设置.GetPan(psnum, left上筋.Left)
                                上筋.Right = left上筋
                                上分.Add(上筋)
                                tag = False
                            Else
                            End If
                        End If


                    Case 1
                        上筋.Left = left上筋
                        Dim len As Long
                        ' A mid-span bar starts where the left-support bars are cut off, using the
                        ' same len/GetPan rule. It is then pulled back by a lap so the two pieces
                        ' overlap: Lle of the bar when JB is empty, otherwise the fixed JaLi.
                        len = If(left上筋.Left.Left Is Nothing, left上筋.Width, Math.Max(left上筋.Left.Left.Width, left上筋.Width))
                        上筋.LPoint.X = left上筋.LPoint(0) + len / 设置.GetPan(psnum, left上筋.Left)
                        If tmp.JB = "" Then
                            上筋.LPoint.X -= 设置.Lle(tmp)
                        Else
                            上筋.LPoint.X -= 设置.JaLi
                        End If
                        ' Entry i+1 here is the right-support set. If it does not carry the bar,
                        ' the mid piece ends one lap past the right cut-off point, which is
                        ' measured from the span's right point using the span beyond the right
                        ' neighbour.
                        If 支座(i + 1)(0).上通(tmp, psnum) = False Then
                            Dim len右 As Long
                            len右 = If(left上筋.Right.Right Is Nothing, left上筋.Width, Math.Max(left上筋.Right.Right.Width, left上筋.Width))
                            上筋.RPoint.X = left上筋.RPoint(0) - len右 / 设置.GetPan(psnum, left上筋.Right)
                            If tmp.JB = "" Then
                                上筋.RPoint.X += 设置.Lle(tmp)
                            Else
                                上筋.RPoint.X += 设置.JaLi
                            End If

                            上筋.Right = left上筋
                            上分.Add(上筋)
                            tag = False
                        Else
                        End If
                    Case 2

                        上筋.Left = left上筋
                        ' A right-support bar starts at the right cut-off point measured back from
                        ' the span's right end. When the span has no left neighbour, 左挑端部 sets the
                        ' start instead.
                        If left上筋.Left Is Nothing Then
                            左挑端部(psnum, left上筋, 上筋)
                        Else
                            Dim len As Long
                            len = If(left上筋.Right.Right Is Nothing, left上筋.Width, Math.Max(left上筋.Right.Right.Width, left上筋.Width))
                            上筋.LPoint.X = left上筋.RPoint(0) - len / 设置.GetPan(psnum, left上筋.Right)
                        End If
                        ' If the right neighbour ends the beam, the bar anchors into it as the
                        ' left end does: straight when lae+25 fits and isJL is off, otherwise at
                        ' its right point less ZhuBao with a hook at end 1.
                        If left上筋.Right.Right Is Nothing Then
                            上筋.Right = left上筋.Right
                            Dim lae = 设置.GetLae(上筋.Gjing, left上筋.Right)
                            If 右上直锚(上筋.Gjing, left上筋, lae + 25) And 集注.isJL = False Then
                                上筋.RPoint.X = left上筋.Right.LPoint(0) + lae
                            Else

                                上筋.RPoint.X = left上筋.Right.RPoint(0) - 设置.ZhuBao(left上筋.Right)

                                Dim 弯勾 As Integer = 设置.GetWanGou(tmp, left上筋.梁高, left上筋.Right)
                                If 弯勾 = 0 Then
                                    上筋(1, False) = New Integer() {0}
                                Else
                                    上筋(1, False) = New Integer() {1, 弯勾}
                                End If

                                ' When both ends are hooked, each row after the first moves inward
                                ' by SPaisJ per row at both ends. For example, row 3 with SPaisJ
                                ' 25 shortens each end by 50.
                                If 上筋.Ltyp(0) <> 0 And 上筋.Rtyp(0) <> 0 Then
                                    上筋.LPoint.X += 设置.SPaisJ * (psnum - 1)
                                    上筋.RPoint.X -= 设置.SPaisJ * (psnum - 1)
                                End If
                            End If
                            上分.Add(上筋)
                            tag = False
                        Else

                            ' At an interior right neighbour, the bar stops if the next span's
                            ' first entry does not carry it or the neighbour's own 上通 is False.
                            ' This branch picks straight anchorage from 右上直锚 alone, without
                            ' testing isJL.
                            If 支座(i + 1)(0).上通(tmp, psnum) = False Or Not left上筋.Right.上通 Then
                                上筋.Right = left上筋.Right
                                Dim lae = 设置.GetLae(上筋.Gjing, left上筋.Right)
                                If 右上直锚(上筋.Gjing, left上筋, lae + 25) Then
                                    上筋.RPoint.X = left上筋.Right.LPoint(0) + lae

                                Else
                                    上筋.RPoint.X = left上筋.Right.RPoint(0) - 设置.ZhuBao(left上筋.Right)
                                    Dim 弯勾 As Integer = 设置.GetWanGou(tmp, left上筋.梁高, left上筋.Right)
                                    If 弯勾 = 0 Then
                                        上筋(1, False) = New Integer() {0}
                                    Else
                                        上筋(1, False) = New Integer() {1, 弯勾}
                                    End If
                                    If 上筋.Ltyp(0) <> 0 And 上筋.Rtyp(0) <> 0 Then
                                        上筋.LPoint.X += 设置.SPaisJ * (psnum - 1)
                                        上筋.RPoint.X -= 设置.SPaisJ * (psnum - 1)
                                    End If
                                End If

                                上分.Add(上筋)
                                tag = False
                            End If
                        End If

                End Select
                If tag Then
                    ' Running through: each later entry is told through 设上通 that this bar's row
                    ' passes. The same end rules are then tried entry by entry, and the first one
                    ' that closes the bar exits the loop. The same 上筋 object grows to the right,
                    ' and its Left stays as set at entry i.
                    For j = i + 1 To 支座.Count - 1
                        支座(j)(0).设上通(tmp, psnum)
                        Dim right上筋 As 跨 = 支座(j)(1)
                        Select Case 支座(j)(2)
                            Case 0
                                '上通筋在右边
                                If right上筋.Right Is Nothing Then
                                    右挑端部(psnum, right上筋, 上筋)
                                    上分.Add(上筋)
                                    Exit For
                                Else



                                    ' This is the slot-0 cut-off rule again, but it now sets the
                                    ' right end, because the bar arrived from the left.
                                    If 支座(j + 1)(0).上通(tmp, psnum) = False Then


                                        Dim len As Long
                                        len = If(right上筋.Left.Left Is Nothing, right上筋.Width, Math.Max(right上筋.Left.Left.Width, right上筋.Width))

                                        上筋.RPoint.X = right上筋.LPoint(0) + len / 设置.GetPan(psnum, right上筋.Left)
                                        上筋.Right = right上筋
                                        上分.Add(上筋)
                                        Exit For
                                    End If
                                End If
                            Case 1
                                '上通筋在左边
                                If 支座(j + 1)(0).上通(tmp, psnum) = False Then
                                    Dim len右 As Long
                                    ' This is the mid-span right cut-off plus lap, as in the bar's
                                    ' own mid-span case, applied to the span where the through bar
                                    ' ends.
                                    len右 = If(right上筋.Right.Right Is Nothing, right上筋.Width, Math.Max(right上筋.Right.Right.Width, right上筋.Width))
                                    上筋.RPoint.X = right上筋.RPoint(0) - len右 / 设置.GetPan(psnum, right上筋.Right)
                                    If tmp.JB = "" Then
                                        上筋.RPoint.X += 设置.Lle(tmp)
                                    Else
                                        上筋.RPoint.X += 设置.JaLi
                                    End If

                                    上筋.Right = right上筋
                                    上分.Add(上筋)
                                    Exit For
                                End If
                            Case 2
                                '支座(j)(0) 的右边没有邻跨,及 Master (ID(跨).right 为空时候,处理右上筋的长度,锚固等
                                If right上筋.Right.Right Is Nothing Then
                                    上筋.Right = right上筋.Right

                                    ' The end-of-beam anchorage is the same as in the direct case:
                                    ' straight when it fits and isJL is off, otherwise cover plus
                                    ' a hook and the per-row inward shift.
                                    Dim lae = 设置.GetLae(上筋.Gjing, right上筋.Right)
                                    If 右上直锚(上筋.Gjing, right上筋, lae + 25) And 集注.isJL = False Then
                                        上筋.RPoint.X = right上筋.Right.LPoint(0) + lae
                                    Else
                                        上筋.RPoint.X = right上筋.Right.RPoint(0) - 设置.ZhuBao(right上筋.Right)
                                        Dim 弯勾 As Integer = 设置.GetWanGou(tmp, right上筋.梁高, right上筋.Right)
                                        If 弯勾 = 0 Then
                                            上筋(1, False) = New Integer() {0}
                                        Else
                                            上筋(1, False) = New Integer() {1, 弯勾}
                                        End If
                                        If 上筋.Ltyp(0) <> 0 And 上筋.Rtyp(0) <> 0 Then
                                            上筋.LPoint.X += 设置.SPaisJ * (psnum - 1)
                                            上筋.RPoint.X -= 设置.SPaisJ * (psnum - 1)
                                        End If
                                    End If
                                    上分.Add(上筋)
                                    Exit For
                                Else '支座(j)(0)的右边有邻跨
                                    ' Is上通 ends up True when the bar has to stop at this
                                    ' neighbour: either the neighbour's 上通 is False, or the next
                                    ' entry does not carry this bar.
                                    Dim Is上通 As Boolean = False
                                    '判断支座(j)(0)的右边是否通筋,未通筋
                                    If right上筋.Right.上通 = False Then
                                        Is上通 = True
                                    Else '通筋的情况下
                                        If 支座(j + 1)(0).上通(tmp, psnum) = False Then
                                            Is上通 = True
                                        End If
                                    End If

                                    If Is上通 Then
                                        上筋.Right = right上筋.Right
                                        Dim lae = 设置.GetLae(上筋.Gjing, right上筋.Right)
                                        If 右上直锚(上筋.Gjing, right上筋, lae + 25) Then
                                            上筋.RPoint.X = right上筋.Right.LPoint(0) + lae
                                        Else
                                            上筋.RPoint.X = right上筋.Right.RPoint(0) - 设置.ZhuBao(right上筋.Right)
                                            Dim 弯勾 As Integer = 设置.GetWanGou(tmp, right上筋.梁高, right上筋.Right)
                                            If 弯勾 = 0 Then
                                                上筋(1, False) = New Integer() {0}
                                            Else
                                                上筋(1, False) = New Integer() {1, 弯勾}
                                            End If
                                            If 上筋.Ltyp(0) <> 0 And 上筋.Rtyp(0) <> 0 Then
                                                上筋.LPoint.X += 设置.SPaisJ * (psnum - 1)
                                                上筋.RPoint.X -= 设置.SPaisJ * (psnum - 1)
                                            End If
                                        End If

                                        上分.Add(上筋)
                                        Exit For

                                    End If
                                End If
                        End Select

                    Next
                End If
            End While
        Next


        For i = 0 To 上分.Count - 1
            ' This pass joins pieces. A live bar ending inside a span (Right is a 跨) is extended
            ' by another live bar that starts in that span, overlaps it, has the same ZJ and row,
            ' and does not start and end on one object.
            If TypeOf 上分(i).Right Is 跨 And 上分(i).Gjing.SL > 0 Then

                Dim tmp As 钢筋 = 上分(i)
                For j = 0 To 上分.Count - 1
                    If 上分(j).Left.Equals(tmp.Right) And 上分(j).Gjing.SL > 0 Then
                        ' The joined bar takes the other piece's right X, right object and end
                        ' type, and its hook is rewritten at end 1. The other piece's count is
                        ' zeroed so later passes skip it.
                        If tmp.RPoint.X >= 上分(j).LPoint.X And tmp.Gjing.ZJ = 上分(j).Gjing.ZJ And tmp.Gjing.Pai = 上分(j).Gjing.Pai And Not Equals(上分(j).Left, 上分(j).Right) Then
                            tmp.RPoint.X = 上分(j).RPoint.X
                            tmp.Right = 上分(j).Right
                            tmp.Rtyp = 上分(j).Rtyp
                            tmp(1, False) = tmp.Rtyp
                            上分(j).Gjing.SL = 0
                            ' Once the extended bar reaches a 柱, the search stops. Otherwise
                            ' scanning continues and can chain a further piece.
                            If TypeOf 上分(i).Right Is 柱 Then Exit For
                        End If
                    End If
                Next
            End If
        Next

        For i = 0 To 上分.Count - 1
            Dim tmp As 钢筋 = 上分(i)
            If tmp.Gjing.SL > 0 Then
                ' This re-anchors a left end that reaches past its span's start into an outermost
                ' column (one whose own 柱 is Nothing). It applies only while the end has no hook
                ' yet, that is, while Ltyp is shorter than 2.
                If tmp.Left IsNot Nothing AndAlso (TypeOf tmp.Left Is 跨) AndAlso tmp.Left.柱 IsNot Nothing AndAlso tmp.Left.柱.柱 Is Nothing AndAlso tmp.Ltyp.Length < 2 AndAlso tmp.LPoint.X < tmp.Left.LPoint(0) Then
                    ' If the column width less cover is below Lae, straight anchorage cannot fit,
                    ' so the bar stops at the column's left point plus cover and takes a hook. For
                    ' example, width 500 and cover 30 leave 470, which is under an Lae of 700, so
                    ' the bar hooks. Otherwise it ends exactly Lae before the span's start.
                    If tmp.Left.柱.Width - 设置.ZhuBao(CType(tmp.Left.柱, 柱)) < 设置.GetLae(tmp.Gjing, tmp.Left.柱) Then

                        tmp.LPoint.X = tmp.Left.柱.LPoint(0) + 设置.ZhuBao(CType(tmp.Left.柱, 柱))

                        Dim 弯勾 As Integer = 设置.GetWanGou(tmp.Gjing, CType(tmp.Left, 跨).梁高, tmp.Left.柱)
                        If 弯勾 = 0 Then
                            tmp(0, False) = New Integer() {0}
                        Else
                            tmp(0, False) = New Integer() {1, 弯勾}
                        End If

                    Else
                        tmp.LPoint.X = tmp.Left.LPoint(0) - 设置.GetLae(tmp.Gjing, tmp.Left.柱)
                    End If
                    ' The end object becomes the column itself, which the duplicate check below
                    ' then compares.
                    tmp.Left = tmp.Left.柱
                End If

                ' This is the mirror of the left case, for the right end and right柱.
                If tmp.Right IsNot Nothing AndAlso (TypeOf tmp.Right Is 跨) AndAlso tmp.Right.right柱 IsNot Nothing AndAlso tmp.Right.right柱.right柱 Is Nothing AndAlso tmp.Rtyp.Length < 2 AndAlso tmp.RPoint.X > tmp.Right.RPoint(0) Then

                    If tmp.Right.right柱.Width - 设置.ZhuBao(CType(tmp.Right.right柱, 柱)) < 设置.GetLae(tmp.Gjing, tmp.Right.right柱) Then
                        tmp.RPoint.X = tmp.Right.right柱.RPoint(0) - 设置.ZhuBao(CType(tmp.Right.right柱, 柱))

                        Dim 弯勾 As Integer = 设置.GetWanGou(tmp.Gjing, CType(tmp.Right, 跨).梁高, tmp.Right.right柱)
                        If 弯勾 = 0 Then
                            tmp(1, False) = New Integer() {0}
                        Else
                            tmp(1, False) = New Integer() {1, 弯勾}
                        End If


                    Else
                        tmp.RPoint.X = tmp.Right.RPoint(0) + 设置.GetLae(tmp.Gjing, tmp.Right.right柱)
                    End If
                    tmp.Right = tmp.Right.right柱
                End If
            End If
        Next

        For i = 0 To 上分.Count - 1
            Dim tmp As 钢筋 = 上分(i)
            If tmp.Gjing.SL > 0 Then
                For j = i + 1 To 上分.Count - 1
                    Dim temp As 钢筋 = 上分(j)
                    ' Bars count as duplicates only if JB, ZJ, row, both end objects and both X
                    ' ends all match exactly.
                    If tmp.Gjing.JB = temp.Gjing.JB And tmp.Gjing.ZJ = temp.Gjing.ZJ And Equals(tmp.Right, temp.Right) And Equals(tmp.Left, temp.Left) And tmp.Gjing.Pai = temp.Gjing.Pai And tmp.LPoint.X = temp.LPoint.X And tmp.RPoint.X = temp.RPoint.X Then
                        ' Each duplicate adds its count to the first matching bar and is zeroed,
                        ' so the outer loop skips the duplicate later.
                        With tmp : .Gjing.SL += temp.Gjing.SL : End With
                        temp.Gjing.SL = 0
                    End If
                Next
            End If
        Next

        ' Both queries are deferred. Count and each 三角钢筋(i) access re-run the filters, so bars
        ' already visited must keep SL above zero to keep the indexes stable. The split below
        ' keeps each half at 1 or more.
        Dim 三角钢筋, 上部筋组 As IEnumerable(Of 钢筋)
        上部筋组 = 上分.Where(Function(re) re.Gjing.SL > 0)
        三角钢筋 = 上部筋组.Where(Function(re) re.Gjing.Shape = 计算方法.解析图 Or re.Gjing.Type = "三角筋")
        Dim sfw上部筋, tmp新筋 As 钢筋
        Dim fmodel筋 As List(Of Single())
        Dim tmp一束筋数量, tmp分为筋 As Integer
        For i = 0 To 三角钢筋.Count - 1
            ' Bars that start and end on the same object, or that are typed 三角筋, are only marked
            ' on the 机标 layer in Sienna.
            If 三角钢筋(i).Left.Equals(三角钢筋(i).Right) Or 三角钢筋(i).Gjing.Type = "三角筋" Then
                三角钢筋(i).Layer = "机标"
                三角钢筋(i).PenColor = Color.Sienna
            Else
                ' With isFenW set, SetJetou is applied using the model from GetSfwei(0). The deep
                ' clone is taken before SetJetou changes the original.
                If 设置.isFenW Then
                    fmodel筋 = GetSfwei(0)
                    tmp一束筋数量 = 三角钢筋(i).Gjing.SL
                    sfw上部筋 = DepthClone(三角钢筋(i))
                    '主体筋
                    If SetJetou(三角钢筋(i), fmodel筋) AndAlso tmp一束筋数量 > 1 Then
                        ' CInt rounds halves to even, so a bundle of 3 splits 2 and 1, and a
                        ' bundle of 5 splits 2 and 3. Both halves stay at least 1 because this
                        ' branch needs more than one bar.
                        tmp分为筋 = CInt(tmp一束筋数量 / 2)
                        三角钢筋(i).Gjing.SL = tmp分为筋
                        ' The clone is given the original's end objects as they are after SetJetou
                        ' ran on it.
                        sfw上部筋.Left = 三角钢筋(i).Left
                        sfw上部筋.Right = 三角钢筋(i).Right

                        sfw上部筋.Gjing.SL = tmp一束筋数量 - tmp分为筋
                        ' SetJetou's result on the clone is not checked; the clone is added either
                        ' way.
                        SetJetou(sfw上部筋, fmodel筋)

                        梁图.Add(sfw上部筋)
                    End If
                    '新筋
                Else
                    ' 放接头 receives the same object, not a copy, so whatever it changes is what
                    ' gets added to 梁图.
                    tmp新筋 = 三角钢筋(i)
                    放接头(tmp新筋)
                End If
            End If

            梁图.Add(三角钢筋(i))
        Next

    End Sub


#End Region
End Class
