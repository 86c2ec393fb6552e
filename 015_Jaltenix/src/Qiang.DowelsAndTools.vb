' Turns column rebar text and layer data into schedule rows, counts ties over a storey height,
' exports column dowel schedules grouped by region, and sends the drawing to AutoCAD as Lisp. 拉筋
' relies on 计算数量 for tie counts, and the dowel export parses "(n、Hn)" length tokens with 提取柱筋长度
' before handing them to each column detail's Row2. The handlers share Cform.Layers and do
' nothing, or prompt, until it is set; the "柱区域" layer made by the region tool is read by both the
' export and the AutoCAD handlers.
Imports CadApplication.CADDraw
Imports System.Text.RegularExpressions
Partial Public Class Qiang
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each SL= or FL= spec in Tex becomes a 7-column row: blank, the spec, the spec upper-cased,
    ''' the tie sketch code, a count text and two blanks. The count is Val of the first group times
    ''' PS when PS is nonzero, otherwise times 计算数量 for the spec and storey; when Val(SL) exceeds 1
    ''' it is written "count|SL".
    ''' </summary>
    Public Function 拉筋(ByVal Tex As String, ByVal SL As String, ByVal Chen As QandZTu, Optional ByVal PS As Integer = 0) As List(Of String())
        Dim C As New List(Of String())
        Dim p As String = "([SF]L)=(\d[0-9a-zA-Z]*@\d+)"
        Do While Regex.IsMatch(Tex, p)
            Dim MA As Match = Regex.Match(Tex, p)
            Dim NUM0 As Integer = Val(MA.Groups(1).Value)
            If PS = 0 Then
                NUM0 *= 计算数量(MA.Groups(2).Value, Chen)
            Else
                NUM0 *= PS
            End If
            Dim NUM As String = NUM0 & If(Val(SL) > 1, "|" & SL, "")
            Dim JG As String = MA.Groups(2).Value.ToUpper & MA.Groups(5).Value
            C.Add({"", MA.Groups(2).Value, JG, 简图编号.拉钩X, NUM, "", ""})
            ' Removing only the first match each pass ends the loop and keeps rows in text order.
            Tex = New Regex(p).Replace(Tex, "", 1)
        Loop
        Return C
    End Function

    '计算拉筋根数
    Public Function 计算数量(ByVal Tex As String, ByVal Chen As QandZTu) As Integer
        Dim Num As Integer = 0
        ' Only the first "a@b" pair is read, a as dense spacing JM and b as spacing JF; no pair or
        ' JM of 0 gives 0.
        Dim p1 As String = "(\d+)@(\d+)"
        If Regex.IsMatch(Tex, p1) Then
            Dim MA As Match = Regex.Match(Tex, p1)
            Dim JM As Integer = Val(MA.Groups(1).Value)
            Dim JF As Integer = Val(MA.Groups(2).Value)
            If JM > 0 Then
                Dim ChenH As Integer = Chen.Height
                If JF = 0 Then
                    ' Even spacing over the height less 100, rounded to Integer: height 2900, JM
                    ' 200 gives 2800/200 + 1 = 15.
                    Num = (ChenH - 100) / JM + 1
                Else
                    ' Data(2) is subtracted from the storey height, and an "(SJ)" or "(SJ2)" mark
                    ' in Data(3) or Data(4) makes that side's dense zone a third or a sixth of the
                    ' remainder instead of 500.
                    Dim HUC As Integer = Val(Chen.Data(2).Value)
                    Dim Hlt As String = Chen.Data(3).Value
                    Dim Hrt As String = Chen.Data(4).Value
                    Dim JL As Integer = 500
                    Dim JR As Integer = 500
                    If InStr(Hlt, "(SJ)") > 0 Then
                        JL = (ChenH - HUC) / 3
                    ElseIf InStr(Hlt, "(SJ2)") > 0 Then
                        JL = (ChenH - HUC) / 6
                    End If
                    If InStr(Hrt, "(SJ)") > 0 Then
                        JR = (ChenH - HUC) / 3
                    ElseIf InStr(Hrt, "(SJ2)") > 0 Then
                        JR = (ChenH - HUC) / 6
                    End If
                    Dim GS As Integer = 0
                    Dim TU As Integer = 50
                    ' Counts one tie per step from 50 up to the height: JM steps below JL or at or
                    ' above height − HUC − JR, JF steps between. Height 3000, HUC 500, JL=JR=500,
                    ' JM 100, JF 200: 50..450 gives 5, 550..1950 gives 8, 2150..2950 gives 9,
                    ' total 22.
                    Do While TU < ChenH
                        GS += 1
                        If TU < JL Or TU >= ChenH - HUC - JR Then
                            TU += JM
                        Else
                            TU += JF
                        End If
                    Loop
                    Num = GS

                End If

            End If
        End If
        Return Num
    End Function

    '提取柱筋的长度
    Public Function 提取柱筋长度(ByVal Tx As String)
        Dim DA As New Object
        DA = Nothing
        ' Null, empty or token-free text returns Nothing; otherwise one token, or two when a
        ' second follows.
        If If(Tx Is Nothing OrElse Tx = "", 0, 1) Then
            Dim p As String = "\(\d+、H\d+\)"
            If Regex.IsMatch(Tx, p) Then
                Dim MA As Match = Regex.Match(Tx, p)
                DA = {MA.Value}
                ' Removing the first token lets the next match find a different one.
                Tx = New Regex(p).Replace(Tx, "", 1)
            End If
            If Regex.IsMatch(Tx, p) Then
                Dim MB As Match = Regex.Match(Tx, p)
                DA = {DA(0), MB.Value}
            End If
        End If
        Return DA
    End Function
    Private Sub 导出插筋料表ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 导出插筋料表ToolStripMenuItem.Click
        If Cform.Layers IsNot Nothing Then
            Dim Cn As String = "共出了1个料表："
            Dim CHEN As QandZTu = Cform.Layers
            ' This extra line makes the later comparison with Cn's starting text skip the export
            ' and show only the message.
            If CHEN.Height <= 0 Then
                Cn &= vbCrLf & "ⅠH为零时无法出料表"
            End If
            Dim CFL = 提取柱筋长度(CHEN.插筋长度)
            Dim CNT As Integer = 0
            Dim CZN As Integer = 0
            ' Lines are grouped by region name, with "默认" for columns outside any region; all
            ' region names go in first because lines are later added by LTL(QuyName) without a key
            ' check.
            Dim LTL As New SortedList(Of String, List(Of String))
            LTL.Add("默认", New List(Of String))
            For A = 0 To CHEN("柱区域").Count - 1
                Dim Qname As String = CType(CHEN("柱区域")(A), 柱区域).Name
                If LTL.ContainsKey(Qname) = False Then LTL.Add(Qname, New List(Of String))
            Next
            If Cn = "共出了1个料表：" Then
                ' Unnamed columns and columns with no detail, attached or found by 层集.FindZ
                ' between BaoG and BaoG + Height, are only counted for warnings.
                For A = 0 To CHEN("柱筋").Count - 1
                    Dim ZHU As QZhu = CHEN("柱筋")(A)
                    If ZHU.Name = "" Then
                        CNT += 1
                        Continue For
                    End If
                    Dim ZDY As 柱大样 = ZHU.柱大样
                    If ZDY Is Nothing Then ZDY = 层集.FindZ(ZHU.Name, CHEN.BaoG, CHEN.BaoG + CHEN.Height)
                    If ZDY Is Nothing Then CZN += 1 : Continue For
                    ' The layer's length is overridden by a region's 下插, then by the column's own
                    ' 插筋长度.
                    Dim CF As String = CHEN.插筋长度
                    Dim QY = Qname(ZHU)
                    Dim QuyName As String = "默认"
                    If QY IsNot Nothing Then
                        If QY.下插 <> "" Then CF = QY.下插
                        QuyName = QY.Name
                    End If
                    If ZHU.插筋长度 <> "" Then CF = ZHU.插筋长度
                    Dim CFQ = 提取柱筋长度(CF)
                    ' Lengths are already parsed, so a set ID changes only the appended label, not
                    ' what Row2 receives.
                    If ZHU.设置 IsNot Nothing AndAlso ZHU.设置.IDname.Text <> "" Then
                        CF = "[" & ZHU.设置.IDname.Text & "]"
                    End If
                    Dim CH = ZDY.Row2(CFQ)
                    If CH <> "" Then
                        LTL(QuyName).Add(CH & CF)
                    End If
                Next
                If CNT > 0 Then Cn &= vbCrLf & "未找到" & CNT & "个柱编号！"
                If CZN > 0 Then Cn &= vbCrLf & "未制作柱大样" & CZN & "个！"
                ' Blank, cancelled or non-numeric replies give 0, the default.
                Dim SC As Integer = Val(InputBox("控制4米单根以下是否生成搭接筋(是的话输入搭接长度毫米数)", "输入搭接长度", 0))
                导出料表(LTL, CHEN.Height, CHEN, SC, False)

                If Cn <> "共出了1个料表：" Then MsgBox(Cn, , "出料表")
            Else
                MsgBox(Cn, , "控件")
            End If
        End If
    End Sub
    Public Function GetName(ByVal Value As String)
        Dim BA = Nothing
        ' Returns the two numbers of "(digits、Hdigits)" found inside the wider match as a string
        ' array, or Nothing when either pattern fails.
        Dim p0 As String = "\(.*、H[0-9\+-,]*\)"
        If Regex.IsMatch(Value, p0) Then
            Dim MA As Match = Regex.Match(Value, p0)
            If MA.Value <> "" Then
                Dim MB As Match = Regex.Match(MA.Value, "\((\d+)、H(\d+)\)")
                If MB.Groups(1).Value <> "" Then
                    BA = {MB.Groups(1).Value, MB.Groups(2).Value}
                End If
            End If
        End If
        Return BA
    End Function
    Private Sub ToolStripButton7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        If Cform.Layers IsNot Nothing Then
            Cform.BaseTool = New 放置标记(Cform)
        Else
            梁分析.MsgRadio("请添加数据到图层")
        End If
    End Sub

    Private Sub 设置ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 设置ToolStripMenuItem.Click
        Dim Fr As New Wb_bangzhu.Form_help
        Fr.FileName = "区排列"
        Fr.Show()
    End Sub

    Private Sub ToolStripButton8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        If Cform.Layers IsNot Nothing Then
            If Cform.Layers.ContainsKey("柱区域") = False Then
                Cform.Layers.Add("柱区域", New CadApplication.CADDraw.Layer)
            End If
            Cform.BaseTool = New 放置区域(Cform)
        Else
            梁分析.MsgRadio("请添加数据到图层")
        End If
    End Sub

    Private Sub ToolStripButton9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
        If Cform.Layers IsNot Nothing Then
            If AutoCADopen.连接CAD() Then
                Try
                    Dim CadLisp As String = ""
                    ' The picked point is the offset given to every item's Lisp text, with the
                    ' result of evaluating "pickset".
                    Dim lisp_East = AutoCADopen.AcadDet.utility.GetPoint(, vbCr & "选择一个点么")
                    Dim LSA As String = "" & AutoCADopen.AcadDet.Eval("pickset") & ""
                    For I = 0 To Cform.Layers(Pub_layer).Count - 1
                        ' Dispatch is by exact runtime type name; other types add nothing.
                        Dim LXM As String = Cform.Layers(Pub_layer)(I).GetType.Name
                        If LXM = "J_Line" Then
                            CadLisp &= CType(Cform.Layers(Pub_layer)(I), J_Line).Lisp(lisp_East(0), lisp_East(1))
                        ElseIf LXM = "J_LineS" Then
                            CadLisp &= CType(Cform.Layers(Pub_layer)(I), J_LineS).Lisp(lisp_East(0), lisp_East(1))
                        ElseIf LXM = "CAD_Text" Then
                            CadLisp &= CType(Cform.Layers(Pub_layer)(I), CAD_Text).Lisp(lisp_East(0), lisp_East(1), LSA)
                        End If
                    Next
                    For I = 0 To Cform.Layers("柱筋").Count - 1
                        CadLisp &= CType(Cform.Layers("柱筋")(I), QZhu).Lisp(lisp_East(0), lisp_East(1), LSA)
                    Next
                    If Cform.Layers.ContainsKey("柱区域") Then
                        For I = 0 To Cform.Layers("柱区域").Count - 1
                            CadLisp &= CType(Cform.Layers("柱区域")(I), 柱区域).Lisp(lisp_East(0), lisp_East(1), LSA)
                        Next
                    End If
                    ' The Lisp text is evaluated once, ending with a carriage return; any
                    ' exception ends the handler silently.
                    CadLisp &= vbCr
                    AutoCADopen.AcadDet.Eval(CadLisp)
                Catch ex As Exception
                End Try
            End If
        End If
    End Sub

    Private Sub ToolStripButton10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton10.Click
        Dim A As New XueForm
        A.ShowDialog()
    End Sub

    Private Sub 设置ToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles 设置ToolStripMenuItem1.Click
        Dim A As New ZszDialog
        A.ShowDialog()
    End Sub

    Private Sub SplitContainer1_Panel2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer1.Paint

    End Sub
End Class
