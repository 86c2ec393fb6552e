' Moves beam-analysis settings between the shared object 梁分析.设置 and the dialog's controls:
' DialogSZ_Load copies each setting into a control, and OK_Button_Click reads the controls back,
' normalising typed text with regular expressions, then calls 梁分析.Serva_SZ and closes. A drop-down
' panel (Panel1, opened by Button1 and applied by the Button4 handler) picks a row pair whose four
' values fill MaskedTextBox7 and whose indices wait in Combo1/Combo2 until OK. The Find flag gates
' TxtReplace so that text set while loading, or by TxtReplace itself, is not rewritten again.
' Button10 swaps in a fresh 设置 and reloads, keeping the first original in 原设置 so Cancel can put it
' back.
Imports System.Text.RegularExpressions ' 引入命名空间


Partial Public Class DialogSZ
    Inherits System.Windows.Forms.Form

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim st As 设置 = 梁分析.设置

        ' The first pattern drops a leading h in front of a top/bot pair, e.g. "h8/10" becomes
        ' "8/10"; the second then cuts any h that is left, together with everything after it on
        ' that line, e.g. "8/10h" becomes "8/10". The same two passes repeat for TextBox2,
        ' TextBox30 and TextBox31.
        Dim upRegex As New Regex("h(?<top>.+)/(?<bot>.+)")
        TextBox1.Text = upRegex.Replace(TextBox1.Text, "${top}/${bot}") '用正则表达式替换
        Dim html As New Regex("h.*")
        TextBox1.Text = html.Replace(TextBox1.Text, "") '用正则表达式替换


        upRegex = New Regex("h(?<top>.+)/(?<bot>.+)")
        TextBox2.Text = upRegex.Replace(TextBox2.Text, "${top}/${bot}") '用正则表达式替换
        html = New Regex("h.*")
        TextBox2.Text = html.Replace(TextBox2.Text, "") '用正则表达式替换


        upRegex = New Regex("h(?<top>.+)/(?<bot>.+)")
        TextBox30.Text = upRegex.Replace(TextBox30.Text, "${top}/${bot}") '用正则表达式替换
        html = New Regex("h.*")
        TextBox30.Text = html.Replace(TextBox30.Text, "") '用正则表达式替换

        upRegex = New Regex("h(?<top>.+)/(?<bot>.+)")
        TextBox31.Text = upRegex.Replace(TextBox31.Text, "${top}/${bot}") '用正则表达式替换
        html = New Regex("h.*")
        TextBox31.Text = html.Replace(TextBox31.Text, "") '用正则表达式替换

        ' Takes each run of digits and dots in turn, then removes it so the loop moves on.
        ' "12+14+16+18+20" gives Mg = 12, 14, 16, 18, and the fifth number is ignored. If fewer
        ' than four numbers are typed, the remaining Mg entries keep their old values.
        Dim str As String = MaskedTextBox7.Text '纵筋
        Dim i As Integer = 0
        While Regex.IsMatch(str, "[\.\d]+")
            Dim match As Match = Regex.Match(str, "[\.\d]+")

            If i < 4 Then st.Mg(i) = Val(match.Value)
            i += 1
            str = New Regex("[\.\d]+").Replace(str, "", 1)
        End While
        st.F14 = CheckBox1.Checked '腰筋类型
        st.F15 = CheckBox2.Checked '加腋筋类型
        st.F30 = CheckBox3.Checked '附加钢筋图案

        st.F20 = GetVal(MaskedTextBox22.Text, 10) '抗扭拉筋直径名称
        st.F21 = GetVal(MaskedTextBox23.Text, 5) '抗扭拉筋间距倍数


        ' 成员梁接头设置
        Dim st2(5) As String
        st2(0) = TextBox6.Text
        st2(1) = TextBox5.Text
        st2(2) = TextBox8.Text
        st2(3) = TextBox10.Text
        st2(4) = TextBox16.Text

        st.Set接头(st2)

        st.FormTo = CheckBox12.Checked

        st.Lxmg = GetVal(MaskedTextBox21.Text, 12) '梁通长筋
        st.Taoxmg = GetVal(MaskedTextBox20.Text, 15) '套筒通长筋

        st.Gmg = TextBox35.Text '梁跨数
        st.Nmg = TextBox36.Text '次跨数
        st.Zdj = TextBox2.Text '肢筋单肢据名称
        st.Gdj = TextBox30.Text '跨顶据名称
        st.Ndj = TextBox31.Text '内跨角据

        st.JaLi = GetVal(MaskedTextBox4.Text, 150) '加腋筋距离名称
        st.GYcai = TextBox1.Text '柱上钢筋
        st.Pan(0) = GetVal(MaskedTextBox16.Text, 3) '钢筋之间净距
        st.Pan(1) = GetVal(MaskedTextBox17.Text, 4) '搭接率
        st.Pan(2) = GetVal(MaskedTextBox18.Text, 5) '机械连接率
        st.TaoBao = GetVal(MaskedTextBox3.Text, 25)
        st._F2(0) = GetVal(MaskedTextBox1.Text, 50)
        st._F2(1) = GetVal(MaskedTextBox2.Text, 50)


        st.OTaoH = GetVal(MaskedTextBox19.Text, 50) '梁端套箍起步距
        st.SPaisJ = GetVal(MaskedTextBox5.Text, 0) '上排筋距
        st.XPaisJ = GetVal(MaskedTextBox6.Text, 0) '下排筋距

        st.YanBao = MaskedTextBox13.Text
        st.YanBaoH1 = TextBox38.Text
        st.YanBaoH2 = GetVal(MaskedTextBox8.Text, 100)

        st.Fuban = GetVal(MaskedTextBox25.Text, 0)
        st.YanCyvatix2 = MaskedTextBox15.Text

        st.BanHou = GetVal(MaskedTextBox24.Text, 0)



        st.GuCyvatixW = GetVal(MaskedTextBox9.Text, 50) '固筋头宽度
        st.GuCyvatixH = GetVal(MaskedTextBox11.Text, 50) '固筋头高度
        st.GuCyvatixL = GetVal(MaskedTextBox12.Text, 30) '固筋直头长度
        st.LaGouW = GetVal(MaskedTextBox10.Text, 30) '直勾长度


        st.LaGou = TextBox24.Text '直勾形式
        st.JiaMiQu = TextBox23.Text '加密区名称
        st.KLsgou = TextBox11.Text '直杆左上勾
        st.WKLsgou = TextBox12.Text '外跨左上勾
        st.KZLsgou = TextBox13.Text '跨中左上勾
        st.Taosgou = TextBox14.Text '套筋左上勾
        st.Lxgou = TextBox21.Text '梁腰筋钩
        st.KLxgou = TextBox22.Text '框梁腰筋钩
        st.NGxgou = TextBox37.Text '内腰筋钩

        ' Combo1 and Combo2 stay at -1 until the picker panel has been applied, so ABE is only
        ' overwritten when the user actually chose a row.
        If Combo1 > -1 Then st.ABE(0) = Combo1 '筋A之间匹配直径
        If Combo2 > -1 Then st.ABE(1) = Combo2 '筋B之间匹配直径

        st.L5 = CheckBox4.Checked

        Panel1.Visible = False

        ' Like TxtReplace, this turns the placeholder word into n before the text is stored.
        TextBox42.Text = New Regex("h管数").Replace(TextBox42.Text, "n")
        st.LL表 = TextBox42.Text '拉拉

        ' The text is upper-cased first, so the later n-pattern on TextBox32 needs IgnoreCase to
        ' match it.
        TextBox27.Text = TextBox27.Text.ToUpper
        TextBox27.Text = New Regex("Ф|φ").Replace(TextBox27.Text, "Φ")
        TextBox27.Text = New Regex("før").Replace(TextBox27.Text, "Φ")
        TextBox27.Text = New Regex("h(?<top>.+)/(?<bot>.+)").Replace(TextBox27.Text, "${top}/${bot}") '用正则表达式替换
        TextBox27.Text = New Regex("h.*").Replace(TextBox27.Text, "") '用正则表达式替换
        st.箍筋表 = TextBox27.Text '箍筋

        TextBox32.Text = TextBox32.Text.ToUpper
        TextBox32.Text = New Regex("Ф|φ").Replace(TextBox32.Text, "Φ")
        TextBox32.Text = New Regex("før").Replace(TextBox32.Text, "Φ")
        TextBox32.Text = New Regex("h(?<top>.+)/(?<bot>.+)").Replace(TextBox32.Text, "${top}/${bot}") '用正则表达式替换
        TextBox32.Text = New Regex("h.*").Replace(TextBox32.Text, "") '用正则表达式替换

        ' Because top is greedy and . stops at line ends, this replaces the last n or N in each
        ' line that has at least one character on both sides, e.g. "4N12" becomes "4212".
        TextBox32.Text = New Regex("(?<top>.+)n(?<bot>.+)", RegexOptions.IgnoreCase).Replace(TextBox32.Text, "${top}2${bot}")  '纵向钢筋排数与根数
        st.腰筋表 = TextBox32.Text '腰筋


        ' The combo index is stored 1-based. With nothing selected (-1) this stores 0, which
        ' DialogSZ_Load raises back to 1.
        st.SelColor = ComboBox1.SelectedIndex + 1




        ' Numbers are read the same way as the MaskedTextBox7 loop, converted to Integer, then
        ' de-duplicated and sorted, so "50+10+50" is stored as [10, 50].
        Dim str2 As String = TextBox3.Text
        Dim list As New List(Of Integer)
        While Regex.IsMatch(str2, "[\.\d]+") '取整
            Dim match As Match = Regex.Match(str2, "[\.\d]+")
            list.Add(Val(match.Value))
            str2 = New Regex("[\.\d]+").Replace(str2, "", 1)
        End While
        st.取整 = (From v In list Distinct Order By v Ascending).ToList()
        st.肢分 = RadioButton2.Checked
        st.拾序(0) = CheckBox5.Checked
        st.拾序(1) = CheckBox6.Checked
        st.拾序(2) = CheckBox7.Checked
        st.拾序(3) = CheckBox8.Checked
        st.拾序(4) = CheckBox9.Checked
        st.拾序(5) = CheckBox10.Checked
        st.拾序(6) = CheckBox11.Checked
        st.isFenW = CheckBox13.Checked
        ' Val reads only the leading number, so text that does not start with a number gives 0.
        st.PaiJu = Val(TextBox4.Text)

        梁分析.Serva_SZ()
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' 原设置 is set only by the Button10 handler, so a Cancel after pressing it restores the
        ' settings object that was in place before the defaults were loaded.
        If 原设置 IsNot Nothing Then 梁分析.设置 = 原设置
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub

    ''' <summary>
    ''' Also runs again from the Button10 handler to refill every control from a fresh 设置.
    ''' </summary>
    Private Sub DialogSZ_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' With Find false, the TextChanged events raised while filling TextBox1 and TextBox2 leave
        ' their text as loaded. Find is set back to True after the text fields are filled.
        Find = False
        ' Places the picker panel directly under MaskedTextBox7, so it acts as that box's
        ' drop-down.
        Panel1.Top = MaskedTextBox7.Bottom
        Panel1.Left = MaskedTextBox7.Left
        Panel1.Visible = False
        Panel1.Height = 85

        Dim st As 设置 = 梁分析.设置
        ' The values are joined with "+", which the number loop in OK_Button_Click splits back
        ' into Mg(0) to Mg(3).
        MaskedTextBox7.Text = st.Mg(0) & "+" & st.Mg(1) & "+" & st.Mg(2) & "+" & st.Mg(3) '纵筋

        CheckBox1.Checked = st.F14 '腰筋类型
        CheckBox2.Checked = st.F15 '加腋筋类型
        CheckBox3.Checked = st.F30 '附加钢筋图案

        MaskedTextBox22.Text = st.F20 '抗扭拉筋直径名称
        MaskedTextBox23.Text = st.F21 '抗扭拉筋密度

        ' Each entry's value is a group index from 0 to 4, and its key is appended to that group's
        ' box followed by "+". A value outside 0 to 4 would fall outside tt and throw.
        Dim _list = st.F31
        If _list IsNot Nothing Then
            Dim tt(4) As String
            For num = 0 To _list.Count - 1
                tt(_list.Values(num)) += _list.Keys(num) & "+"
            Next


            TextBox6.Text = tt(0)
            TextBox5.Text = tt(1)
            TextBox8.Text = tt(2)
            TextBox10.Text = tt(3)
            TextBox16.Text = tt(4)
        End If

        MaskedTextBox21.Text = st.Lxmg '梁通长筋
        MaskedTextBox20.Text = st.Taoxmg '套筒通长筋

        TextBox35.Text = st.Gmg '梁跨数
        TextBox36.Text = st.Nmg '次跨数
        TextBox2.Text = st.Zdj '肢筋单肢据名称
        TextBox30.Text = st.Gdj '跨顶据名称
        TextBox31.Text = st.Ndj '内跨角据

        MaskedTextBox4.Text = st.JaLi '加腋筋距离名称
        TextBox1.Text = st.GYcai '柱上钢筋

        MaskedTextBox16.Text = st.Pan(0) '钢筋之间净距
        MaskedTextBox17.Text = st.Pan(1) '搭接率
        MaskedTextBox18.Text = st.Pan(2) '机械连接率

        MaskedTextBox3.Text = st.TaoBao

        MaskedTextBox1.Text = st._F2(0)
        MaskedTextBox2.Text = st._F2(1)


        MaskedTextBox19.Text = st.OTaoH '梁端套箍起步距
        MaskedTextBox5.Text = st.SPaisJ '上排筋距
        MaskedTextBox6.Text = st.XPaisJ '下排筋距

        MaskedTextBox13.Text = st.YanBao
        TextBox38.Text = st.YanBaoH1
        MaskedTextBox8.Text = st.YanBaoH2

        MaskedTextBox25.Text = st.Fuban
        MaskedTextBox24.Text = st.BanHou
        MaskedTextBox15.Text = st.YanCyvatix2


        MaskedTextBox9.Text = st.GuCyvatixW '固筋头宽度
        MaskedTextBox11.Text = st.GuCyvatixH '固筋头高度
        MaskedTextBox12.Text = st.GuCyvatixL '固筋直头长度
        MaskedTextBox10.Text = st.LaGouW '直勾长度

        TextBox24.Text = st.LaGou '直勾形式
        TextBox23.Text = st.JiaMiQu  '加密区名称
        TextBox11.Text = st.KLsgou  '直杆左上勾
        TextBox12.Text = st.WKLsgou  '外跨左上勾
        TextBox13.Text = st.KZLsgou  '跨中左上勾
        TextBox14.Text = st.Taosgou  '套筋左上勾
        TextBox21.Text = st.Lxgou   '梁腰筋钩
        TextBox22.Text = st.KLxgou   '框梁腰筋钩
        TextBox37.Text = st.NGxgou   '内腰筋钩

        TextBox42.Text = st.LL表 '拉拉
        TextBox27.Text = st.箍筋表 '箍筋
        TextBox32.Text = st.腰筋表 '腰筋

        Find = True

        ' Stored values below 1 are raised to 1, so the index given to ComboBox1 is at least 0.
        If st.SelColor < 1 Then st.SelColor = 1
        ComboBox1.SelectedIndex = st.SelColor - 1   '选中颜色
        CheckBox4.Checked = st.L5
        CheckBox12.Checked = st.FormTo


        ' Owner drawing hands item painting to ComboBox1_DrawItem.
        ComboBox1.DrawMode = DrawMode.OwnerDrawFixed
        ComboBox1.DropDownStyle = ComboBoxStyle.DropDownList '设置为下拉列表框属性    





        TextBox3.Text = ""
        ' Rebuilds the "+"-separated text that OK_Button_Click parses, e.g. [10, 50] becomes
        ' "10+50".
        If st.取整.Count > 0 Then
            For i As Integer = 0 To st.取整.Count - 1
                TextBox3.Text &= If(i = 0, "", "+") & st.取整(i)
            Next
        End If

        RadioButton1.Checked = Not st.肢分
        RadioButton2.Checked = st.肢分
        CheckBox5.Checked = st.拾序(0)
        CheckBox6.Checked = st.拾序(1)
        CheckBox7.Checked = st.拾序(2)
        CheckBox8.Checked = st.拾序(3)
        CheckBox9.Checked = st.拾序(4)
        CheckBox10.Checked = st.拾序(5)
        CheckBox11.Checked = st.拾序(6)
        CheckBox13.Checked = st.isFenW
        TextBox4.Text = st.PaiJu
    End Sub

    ''' <summary>
    ''' Applies the picker: the second combo's text with 筋 removed and the first combo's index
    ''' select four values through GetAbe. Both indices are kept for OK_Button_Click to store into
    ''' ABE.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Panel1.Visible = False
        Dim s As String = ComboBox3.Text.Replace("筋", "")
        Dim k As Integer = ComboBox2.SelectedIndex
        Dim abe = 梁分析.设置.GetAbe(s, k)
        MaskedTextBox7.Text = abe(0) & "+" & abe(1) & "+" & abe(2) & "+" & abe(3)
        Combo1 = ComboBox2.SelectedIndex
        Combo2 = ComboBox3.SelectedIndex

        ' Row 0 offers to rename the dense-zone name to "_假" unless it already is. Any other row
        ' offers "_非假", but only when the name is not already "_非假".
        If Combo1 = 0 Then
            If Not TextBox23.Text = "_假" AndAlso MsgBox("加密区选择此行，是否加密区名称改为““_假””", MsgBoxStyle.YesNo, Msg) = MsgBoxResult.Yes Then TextBox23.Text = "_假"
        ElseIf TextBox23.Text <> "_非假" Then
            If MsgBox("加密区选择除此行，是否加密区名称改为““_非假””", MsgBoxStyle.YesNo, Msg) = MsgBoxResult.Yes Then TextBox23.Text = "_非假"
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Panel1.Visible = True
        ' Before any pick (Combo1 = -1) the panel opens at the saved ABE rows; after a pick it
        ' reopens at that pick.
        If Combo1 = -1 Then
            ComboBox2.SelectedIndex = 梁分析.设置.ABE(0)
            ComboBox3.SelectedIndex = 梁分析.设置.ABE(1)
        Else
            ComboBox2.SelectedIndex = Combo1
            ComboBox3.SelectedIndex = Combo2
        End If

    End Sub

    Private Sub GroupBox1_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles GroupBox1.MouseDown
        Panel1.Visible = False
    End Sub

    ''' <summary>
    ''' Find works as a re-entry guard: every assignment to .Text raises TextChanged, which calls
    ''' this method again, and the guard stops that nested call from running.
    ''' </summary>
    Public Sub TxtReplace(ByRef TextBox As TextBox)
        If Find Then
            Find = False
            Dim tmp = TextBox.SelectionStart
            With TextBox
                ' Order matters: "h排数" is replaced before the bare "排", so it becomes "n" rather
                ' than "hn数".
                .Text = .Text.Replace("h管数", "n")
                .Text = .Text.Replace("top", "n")
                .Text = .Text.Replace("h数量", "n")
                .Text = .Text.Replace("h距离", "s")
                .Text = .Text.Replace("十字", "x")
                .Text = .Text.Replace("h水平距离", "sp")
                .Text = .Text.Replace("h根数", "n")
                .Text = .Text.Replace("h排数", "n")
                .Text = .Text.Replace("排", "n")
                ' Puts the caret one past where it was before the edits.
                .SelectionStart = tmp + 1
                If Regex.IsMatch(.Text, "h排距") Then
                    .Text = New Regex("h排距").Replace(.Text, "")
                End If

                ' "h垂直距离100/200" becomes "100/200". The character class accepts digits, dots, n
                ' and the | character.
                Dim toStr = "h垂直距离(?<top>[\.\d|n]+)/(?<bot>[\.\d|n]+)"
                If Regex.IsMatch(.Text, toStr) Then
                    Dim match1 As Match = Regex.Match(.Text, toStr)
                    Dim top = match1.Groups("top").Value
                    Dim bot = match1.Groups("bot").Value
                    .Text = New Regex(toStr).Replace(.Text, top & "/" & bot)
                    .SelectionStart = tmp + 1
                End If

                ' Relies on the earlier replacement of "h水平距离" with "sp": "hs1h水平距离150/h水平距离200"
                ' first becomes "hs1sp150/sp200" and then "150/200".
                toStr = "hs1sp(?<top>[\.\d|n]+)/sp(?<bot>[\.\d|n]+)"
                If Regex.IsMatch(.Text, toStr) Then
                    Dim match2 As Match = Regex.Match(.Text, toStr)
                    Dim top = match2.Groups("top").Value
                    Dim bot = match2.Groups("bot").Value
                    .Text = New Regex(toStr).Replace(.Text, top & "/" & bot)
                    .SelectionStart = tmp + 1
                End If
            End With
            Find = True
        End If

    End Sub

    ''' <summary>
    ''' Handles TextChanged for both TextBox1 and TextBox2.
    ''' </summary>
    Private Sub TextBox2_TextChanged(sender As Object, e As System.EventArgs) Handles TextBox2.TextChanged, TextBox1.TextChanged
        TxtReplace(CType(sender, TextBox))
    End Sub

    ''' <summary>默认：各项换成默认设置再填入（确定才保存，取消时还原原来的设置）</summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ' Only the first press saves the original, so later presses do not overwrite it with an
        ' object that already holds defaults.
        If 原设置 Is Nothing Then 原设置 = 梁分析.设置
        梁分析.设置 = New 设置
        ' Clears the picker state so OK does not write an old pick into the new settings.
        Combo1 = -1 : Combo2 = -1
        DialogSZ_Load(sender, e)
    End Sub

    ''' <summary>拉筋表的行（GetLL 按名称找）：名称后 a 梁宽≤350、b 梁宽>350；s 是非加密区的箍筋间距</summary>
    Private Const 拉筋推荐 As String = "KLa A6@2s" & vbCrLf & "KLb A8@2s" & vbCrLf & "La A6@2s" & vbCrLf & "Lb A8@2s"
    Private Sub Button2_Click_1(sender As Object, e As EventArgs) Handles Button2.Click
        ' Replaces the whole table with the recommended rows.
        TextBox42.Text = 拉筋推荐
    End Sub
    ''' <summary>示例：在光标处插入一行</summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Inserts at the caret, replacing any selected text.
        TextBox42.SelectedText = "WKLb A8@2s" & vbCrLf
    End Sub
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim Fr As New Wb_bangzhu.Form_help
        ' FileName chooses the help topic the form opens.
        Fr.FileName = "拉筋"
        Fr.Show()
    End Sub

    ''' <summary>▼ ▲：光标所在的一行与下一行（上一行）对调；箍筋表、腰筋表里先符合的行先用</summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click, Button7.Click, Button8.Click, Button9.Click
        ' Button6 and Button7 act on TextBox27, Button8 and Button9 on TextBox32. Button6 and
        ' Button9 move the line down (+1), and Button7 and Button8 move it up (-1).
        Dim t = If(sender Is Button6 Or sender Is Button7, TextBox27, TextBox32), d = If(sender Is Button6 Or sender Is Button9, 1, -1)
        ' The caret's line number is the count of line feeds before the caret.
        Dim L = t.Text.Split({vbCrLf}, StringSplitOptions.None), i = t.Text.Take(t.SelectionStart).Count(Function(c) c = vbLf)
        ' Moving the first line up or the last line down does nothing.
        If i + d < 0 Or i + d >= L.Length Then Return
        Dim s = L(i) : L(i) = L(i + d) : L(i + d) = s
        t.Text = String.Join(vbCrLf, L)
        ' Puts the caret at the start of the moved line, adding 2 per earlier line for CRLF. For
        ' "A", "BB", "C" with the caret in "BB" moving down, the lines become "A", "C", "BB" and
        ' the caret goes to 3 + 3 = 6.
        t.SelectionStart = L.Take(i + d).Sum(Function(x) x.Length + 2)
    End Sub

    ''' <summary>大小列表（自画）：各项的文字</summary>
    Private Sub ComboBox1_DrawItem(sender As Object, e As DrawItemEventArgs) Handles ComboBox1.DrawItem
        e.DrawBackground()
        ' An index of -1 means there is no item to draw (for example an empty list), so only the
        ' background and focus rectangle are painted.
        If e.Index >= 0 Then TextRenderer.DrawText(e.Graphics, ComboBox1.Items(e.Index), e.Font, e.Bounds, e.ForeColor, TextFormatFlags.Left)
        e.DrawFocusRectangle()
    End Sub
End Class
