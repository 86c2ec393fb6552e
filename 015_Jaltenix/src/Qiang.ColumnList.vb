' Builds a column material table from the current drawing layer, groups its entries by region and
' hands the rows to a listener through onSetDataTable. The menu handler checks the layer, then
' resolves each column bar's 柱大样 and length text and files a row string under the 柱区域 whose
' rectangle holds the bar (Qname). 导出料表 counts identical row strings and uses 项 to pull fields out
' of each one. It then expands those fields through 柱筋, 箍筋 and 拉筋 into table rows, raises the
' event and minimizes the form.
Imports CadApplication.CADDraw
Imports System.Text.RegularExpressions
Imports System.Math
Partial Public Class Qiang
    Inherits System.Windows.Forms.Form
    Private Sub 导出柱料表ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 导出柱料表ToolStripMenuItem.Click
        If Cform.Layers IsNot Nothing Then
            ' MS doubles as a problem flag: it is compared back to this exact starting text to
            ' decide whether generation may proceed and whether a notice box is needed.
            Dim MS As String = "柱BS:未找到料表生成条件!!!"
            Dim JX As QandZTu = Cform.Layers
            If JX.Height <= 0 Then MS = MS & vbCrLf & "未交验柱高,文字渲染数据可能出现不适配!!!"
            ' The layer-wide length text is parsed once here; if it cannot be parsed, generation
            ' is blocked.
            Dim ZJARR As Object = 提取柱筋长度(JX.柱筋长度)
            If ZJARR Is Nothing Then MS = MS & vbCrLf & "柱筋标注无法识别!!!"
            Dim 序列 As Integer = 0
            Dim 其他序列 As Integer = 0
            ' Keys are the default "柱编号" bucket plus one bucket per distinct region name;
            ' duplicate region names share a bucket, so ContainsKey guards against Add throwing.
            Dim DJ As New SortedList(Of String, List(Of String))
            DJ.Add("柱编号", New List(Of String))
            For d = 0 To JX.Item("柱区域").Count - 1
                Dim LNG As String = CType(JX.Item("柱区域").Item(d), 柱区域).Name
                If DJ.ContainsKey(LNG) = False Then
                    DJ.Add(LNG, New List(Of String))
                End If
            Next
            ' Runs only when neither the height check nor the length parse appended anything.
            If MS = "柱BS:未找到料表生成条件!!!" Then
                ' True when the parsed layer length has more than one element; it is the fallback
                ' used when a bar's own length text cannot be parsed.
                Dim ZTF2 As Boolean = UBound(ZJARR) > 0
                For f = 0 To JX.Item("柱筋").Count - 1
                    Dim QJ As QZhu = CType(JX.Item("柱筋").Item(f), QZhu)
                    ' Bars with an empty Name are counted and skipped rather than listed.
                    If QJ.Name = "" Then
                        序列 = 序列 + 1
                    Else
                        Dim QJDXI As 柱大样 = QJ.柱大样
                        If QJDXI Is Nothing Then
                            ' Without a detail on the bar itself, one is looked up by name within
                            ' the elevation range BaoG to BaoG + Height.
                            QJDXI = CType(层集.FindZ(QJ.Name, JX.BaoG, JX.BaoG + JX.Height), 柱大样)
                        End If
                        If QJDXI Is Nothing Then
                            其他序列 = 其他序列 + 1
                        Else
                            Dim ZTF As Boolean = ZTF2
                            Dim ZJ As Object
                            Dim JJ As String = JX.柱筋长度
                            ' Length text precedence, lowest to highest: the layer's, then the
                            ' containing region's 上接 if non-empty, then the bar's own 柱筋长度.
                            Dim ZZ As 柱区域 = Qname(QJ)
                            Dim DJNAME As String = "柱编号"
                            If ZZ IsNot Nothing Then
                                If ZZ.上接 <> "" Then
                                    JJ = ZZ.上接
                                End If
                                DJNAME = ZZ.Name
                            End If
                            If QJ.柱筋长度 <> "" Then JJ = QJ.柱筋长度
                            ZJ = 提取柱筋长度(JJ)
                            ' If the chosen text parses, its element count overrides the fallback
                            ' flag; otherwise ZTF stays at ZTF2.
                            If ZJ IsNot Nothing Then ZTF = UBound(ZJ) > 0
                            JJ = ":" & JJ
                            If (Not QJ.设置 Is Nothing) AndAlso (QJ.设置.IDname.Text <> "") Then JJ = JJ & vbCrLf & QJ.设置.IDname.Text
                            ' Bars outside every region, or in a region with no name match, go to
                            ' the "柱编号" bucket.
                            DJ.Item(DJNAME).Add(QJDXI.Row(ZTF) & JJ)
                        End If
                    End If
                Next
                If 序列 > 0 Then MS = MS & vbCrLf & "提示:" & 序列 & "处多余数据在料表中被忽略!!!"
                If 其他序列 > 0 Then MS = MS & vbCrLf & "提示:" & 其他序列 & "处柱筋标注未能识别!!!"
                导出料表(DJ, JX.Height, JX, 0, True)
                ' Only the warnings appended after the checks trigger a notice; the table has
                ' already been exported by then.
                If MS <> "柱BS:未找到料表生成条件!!!" Then
                    MsgBox(MS, MsgBoxStyle.OkOnly, "料表注意事项")
                End If
            Else
                MsgBox(MS, MsgBoxStyle.OkOnly, "空列提示")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the first region, in layer order, whose rectangle contains every point of the bar's
    ''' polyline.
    ''' </summary>
    Private Function Qname(ByVal FZ As QZhu) As 柱区域
        Dim SB As 柱区域 = Nothing
        For g = 0 To Cform.Layers.Item("柱区域").Count - 1
            Dim BG As System.Drawing.RectangleF = CType(Cform.Layers.Item("柱区域").Item(g), 柱区域).Rectangle
            Dim CK As Boolean = False
            For h = 0 To FZ.LineS.PointS.Count - 1
                If BG.Contains(FZ.LineS.PointS.Item(h)) Then
                    ' CK becomes True only when the last point is reached with all earlier points
                    ' inside; a bar with no points never matches.
                    If h = FZ.LineS.PointS.Count - 1 Then CK = True
                Else
                    Exit For
                End If
            Next
            If CK Then
                SB = CType(Cform.Layers.Item("柱区域").Item(g), 柱区域)
                Exit For
            End If
        Next
        Return SB
    End Function
    ''' <summary>
    ''' PS, when non-zero, replaces the per-ring count multiplier in 箍筋; isJ controls whether joint
    ''' lengths are added in 柱筋.
    ''' </summary>
    Private Sub 导出料表(ByVal SS As SortedList(Of String, List(Of String)), ByVal H As Integer, ByVal Chen As QandZTu, Optional ByVal PS As Integer = 0, Optional ByVal isJ As Boolean = True)
        Dim DT As New ArrayList
        Dim CC As List(Of String)
        Dim dx As List(Of String())
        Dim sszd As KeyValuePair(Of String, List(Of String))
        ' SortedList yields buckets in key order, so region sections appear sorted by name, not in
        ' drawing order.
        For Each sszd In SS
            dx = New List(Of String())
            CC = sszd.Value
            If CC.Count > 0 Then
                Dim tique As String = sszd.Key
                ' Region buckets get a title row; the default bucket gets a "[高差]" title only when
                ' other buckets exist beside it.
                If tique <> "柱编号" Then
                    DT.Add(New String() {tique, "", "", "", "", "", ""})
                Else
                    If SS.Count > 1 And SS.Item("柱编号").Count > 0 Then DT.Add(New String() {"[高差]", "", "", "", "", "", ""})
                End If
                ' Identical row strings are merged: for CC = {"A","A","B"} the loop sees "A" with
                ' SL = 2 and "B" with SL = 1.
                Dim BH As List(Of String) = CC.Distinct.ToList
                If BH.Count > 0 Then
                    For K = 0 To BH.Count - 1
                        Dim 当前项 As String = BH.Item(K)
                        Dim SL As Integer = CC.Sum(Function(t) If(t = 当前项, 1, 0))
                        ' The form label, with the B value appended when present, is written into
                        ' the first row of the entry's group only.
                        Dim XS As String = 项(当前项, "形式")
                        Dim CB As String = 项(当前项, "B")
                        If CB <> "" Then
                            XS = XS & "_" & CB & "排"
                        End If
                        Dim LW As String = 项(当前项, "柱筋长度")
                        Dim ZJ As Object = 提取柱筋长度(LW)
                        Dim Zn As String = 项(当前项, "柱筋")
                        Dim ZJZBS As List(Of String()) = 柱筋(Zn, SL, ZJ, isJ)
                        ' The label goes to the first bar row; if no bar rows exist it moves to
                        ' the first hoop row, then to the first tie row. Clearing XS stops it
                        ' being written twice.
                        If ZJZBS.Count > 0 Then
                            ZJZBS.Item(0)(0) = XS
                            dx.AddRange(ZJZBS)
                            XS = ""
                        End If
                        Dim Gj As String = 项(当前项, "箍筋")
                        Dim GjBS As List(Of String()) = 箍筋(Gj, SL, Chen, PS)
                        If GjBS.Count > 0 Then
                            If XS <> "" Then
                                GjBS.Item(0)(0) = XS
                                XS = ""
                            End If
                            dx.AddRange(GjBS)
                        End If
                        Dim Lj As String = 项(当前项, "拉筋")
                        Dim LajiBS As List(Of String()) = 拉筋(Lj, SL, Chen, PS)
                        If LajiBS.Count > 0 Then
                            If XS <> "" Then LajiBS.Item(0)(0) = XS
                            dx.AddRange(LajiBS)
                        End If
                    Next
                End If
                ' Internal rows hold {label, length, spec, shape, count, note}; output reorders
                ' them to label, shape, length, spec, count, note and adds an empty seventh
                ' column.
                For y = 0 To dx.Count - 1
                    DT.Add(New String() {dx.Item(y)(0), dx.Item(y)(3), dx.Item(y)(1), dx.Item(y)(2), dx.Item(y)(4), dx.Item(y)(5), ""})
                Next
            End If
        Next
        RaiseEvent onSetDataTable(DT)
        ' The form is minimized once the listener has received the rows.
        Me.WindowState = FormWindowState.Minimized
    End Sub
    Function 项(ByVal Tex As String, ByVal Name As String) As String
        ' Pattern is anchored at the start of Tex and accepts either an ASCII or a full-width
        ' colon after Name; with no match the result is an empty string.
        Dim ZZF As String = "^\s*" & Name & "\s*[:：]\s*((?:(?!" & Name & ").)*)[^;]"
        Dim JieG As String = ""
        If Regex.IsMatch(Tex, ZZF) Then
            Dim MT As Match = Regex.Match(Tex, ZZF)
            JieG = MT.Groups.Item("1").Value
        End If
        Return JieG
    End Function
    ''' <summary>
    ''' Turns a bar field into rows of {"", length, spec, shape, count, label}. The length comes
    ''' from the field's own "#=" part, else from the first element of ZCyvatix.
    ''' </summary>
    Function 柱筋(ByVal Tex As String, ByVal SL As String, ByVal ZCyvatix As Object, ByVal isJ As Boolean) As List(Of String())
        Dim ZZ As New List(Of String())
        Dim ZH As String = "^\s*(?<Z>\S*?)?\s*(?<H>[\dHhPpSsKkGgYyL]+)\s*(?<F>#=\s*\d*\s+)?(?<SS>\S*)"
        ' Each pass consumes the leading match; H needs at least one character, so Tex always
        ' shrinks and the loop ends.
        Do Until Regex.IsMatch(Tex, ZH) = False
            Dim MT As Match = Regex.Match(Tex, ZH)
            ' Count text carries "#" and the merged quantity only when more than one identical
            ' entry was merged, e.g. Z "4" with SL 3 gives "4#3".
            Dim SHU As String = MT.Groups.Item("Z").Value & If(Val(SL) > 1, "#" & SL, "")
            Dim JT As String = MT.Groups.Item("SS").Value
            Dim CL As String = MT.Groups.Item("H").Value.ToUpper & JT
            Dim ZJZJ As String = ""
            Dim BH As String = "柱筋"
            If MT.Groups.Item("F").Value <> "" Then
                Dim ZJG As Object = 提取柱筋长度(MT.Groups.Item("F").Value)
                If ZJG IsNot Nothing Then
                    ZJZJ = ZJG(0)
                End If
            ElseIf ZCyvatix IsNot Nothing Then
                If UBound(ZCyvatix) > 0 Then
                    If MT.Groups.Item("K").Value <> "" Then
                        If MT.Groups.Item("K").Value.ToUpper = "左" Then
                            ZJZJ = ZCyvatix(0)
                            BH = BH & " 左-"
                        Else
                            ZJZJ = ZCyvatix(1)
                            BH = BH & " 右-"
                        End If
                    Else
                        ZJZJ = ZCyvatix(0)
                    End If
                Else
                    ZJZJ = ZCyvatix(0)
                End If
            End If
            Dim YI As Integer = 0
            Dim ER As Integer = 0
            Dim JX As String = 简图编号.直条B
            ' A value like "1200@300" splits into YI 1200 and ER 300; the larger first part
            ' selects 右钩B, otherwise 左钩B. Without "@" the shape stays 直条B.
            If InStr(ZJZJ, "@") > 0 Then
                Dim JG() As String = Split(ZJZJ, "@")
                YI = Val(JG(0))
                ER = Val(JG(1))
                If YI > ER Then
                    JX = 简图编号.右钩B
                Else
                    JX = 简图编号.左钩B
                End If
            Else
                YI = Val(ZJZJ)
            End If
            Dim DD As String = ""
            Dim JT1 As String = CStr(ZuShen.Get接头(JT))
            If JT1 <> "" Then
                Dim JT2 As Integer = 0
                ' An explicit joint length is read from digits followed by a bracket or one of the
                ' listed characters in the joint code.
                Dim ZZ3 As String = "\s*(?<Z>\d+)\s*([\[\<\(\{\d\）]\]\>\}纵竖肢])"
                If Regex.IsMatch(JT1, ZZ3) Then
                    Dim MT2 As Match = Regex.Match(JT1, ZZ3)
                    JT2 = Val(MT2.Groups.Item("Z").Value)
                End If
                Dim JT3 As String = Mid(JT1, 1, 1)
                ' The first character of the joint code picks the rule: "3" and "4" default the
                ' joint length to 10 or 5 times Val(JT); unknown codes zero it and mark the row as
                ' welded.
                Select Case JT3
                    Case "1"
                        If JX = "左钩长" Then
                            If isJ Then
                                DD = "无"
                            Else
                                '预留语句
                                DD = ""
                            End If
                        Else
                            DD = "直条+"
                        End If
                        If JX = "筋笼头长" Then
                            DD = "无"
                        End If
                    Case "N"
                    Case "3"
                        If JT2 = 0 Then JT2 = 10 * Val(JT)
                    Case "4"
                        If JT2 = 0 Then JT2 = 5 * Val(JT)
                    Case Else
                        JT2 = 0
                        DD = "焊接"
                End Select
                ' The joint length is added to the larger segment: YI 1200, ER 300, JT2 250 gives
                ' "1450+300".
                If JT2 > 0 And isJ Then
                    If YI > ER Then
                        YI = YI + JT2
                    Else
                        ER = ER + JT2
                    End If
                End If
            End If
            ZJZJ = YI & If(ER > 0, "+" & ER, "") & DD
            ZZ.Add({"", ZJZJ, CL, JX, SHU, BH, ""})
            Tex = New Regex(ZH).Replace(Tex, "", 1)
        Loop
        Return ZZ
    End Function
    ''' <summary>
    ''' Expands a hoop field into rows; each pass takes the leading "count grade [#...] suffix"
    ''' group, as in 柱筋.
    ''' </summary>
    Function 箍筋(ByVal Tex As String, ByVal SL As String, ByVal Chen As QandZTu, Optional ByVal PS As Integer = 0) As List(Of String())
        Dim Zj As New List(Of String())
        Dim ZH As String = "^\s*(?<Z>\d+)\s*(?<H>[\dHhPpSsKkGgYyL]+)\s*(?<F>#\d*\s*)?(?<SS>\S*)"
        Do Until Regex.IsMatch(Tex, ZH) = False
            Dim MT As Match = Regex.Match(Tex, ZH)
            Dim SHU As Integer = Val(MT.Groups.Item("Z").Value)
            ' With PS = 0 the count is multiplied by 计算数量 of the "#" part for this layer;
            ' otherwise by PS. For example, Z 4 with PS 2 gives 8, written "8*3" when SL is 3.
            If PS = 0 Then
                SHU = SHU * 计算数量(MT.Groups.Item("F").Value, Chen)
            Else
                SHU = SHU * PS
            End If
            Dim ZZ As String = SHU & If(Val(SL) > 1, "*" & SL, "")
            Dim LL As String = MT.Groups.Item("H").Value.ToUpper & MT.Groups.Item("SS").Value
            ' The length column keeps the raw "count*grade" text, and the note column records the
            ' "#" part as the joint.
            Zj.Add(New String() {"", MT.Groups.Item("Z").Value & "*" & MT.Groups.Item("H").Value, LL, 简图编号.箍筋, ZZ, "接头:" & MT.Groups.Item("F").Value, ""})
            Tex = New Regex(ZH).Replace(Tex, "", 1)
        Loop
        Return Zj
    End Function
End Class
