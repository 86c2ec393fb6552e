Imports Jaltenix

''' <summary>015's beam (梁): the analysis of a beam's spans and supports, and the beam window as 010 drives it.</summary>
Public Class BeamTests
    ''' <summary>A new folder for the beam settings (设置路径); lap joints for 25 mm bars, 9 m stock, the default lap 40De (40d).</summary>
    Private Sub NewSettings()
        梁分析.设置路径 = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "rebar-tests", Guid.NewGuid().ToString("N"))).FullName
        梁分析.设置 = New 设置 With {.GYcai = "25,9000"}
        梁分析.设置.Set接头({"25"})
    End Sub

    ''' <summary>Each bar: label, ends, hooks, joints.</summary>
    Private Function Bars() As String()
        ' Only bars with SL > 0, formatted "label left~right Lgo/Rgo X:Lcang,..." with joints
        ' comma-joined. A bar without joints ends in a trailing space.
        Return 梁分析.梁图.Where(Function(g) g.Gjing.SL > 0).Select(Function(g) $"{g.BGjing} {g.LPoint.X}~{g.RPoint.X} {g.Lgo}/{g.Rgo} {String.Join(",", g.JeTou.Select(Function(j) j.X & ":" & j.Lcang))}").ToArray
    End Function

    <Fact>
    Public Sub A_two_span_beam_gets_through_and_support_top_bars_bottom_bars_and_joints()
        ' A fresh folder and settings: 9000 stock and lap joints for 25 mm.
        NewSettings()
        梁分析.梁图.Clear()
        '柱 500 宽，两跨各 6000（图上自 200 起）；中柱上 4C25，集中标注 2C25;4C25
        Dim z = {New 柱(500), New 柱(500), New 柱(500)}, ks As New List(Of 跨)
        ' Each span is linked to both supports and each support to its spans. 柱.LPoint follows
        ' Left.RPoint, so positions chain on from the first support at 200.
        For i = 0 To 1
            ks.Add(New 跨(6000) With {.Width = 6000, .Left = z(i), .Right = z(i + 1)})
            z(i).Right = ks(i) : z(i + 1).Left = ks(i)
        Next
        ' Sets the label at index 1 of the second span; the expected bars below show it read as
        ' the middle support's top bars.
        ks(1)(1) = "4C25"
        梁分析.梁 = ks
        梁分析.集注 = New 集中标注("KL1(2) 300x600" & vbCrLf & "2C25;4C25")
        梁分析.上部分析()
        梁分析.下部分析()
        '通长筋两端弯锚 600（柱宽不够直锚）、一个搭接接头；支座筋伸出净跨 1/3；下部筋每跨锚入两端柱
        Assert.Equal({"2C25 300~13600 600/600 8200:1000", "2C25 4700~9200 0/0 ", "4C25 300~7100 600/600 ", "4C25 6800~13600 600/600 "}, Bars())
        '中柱上写成 2C25+2C25+2C25：头一段是通长筋，其余相同的两段并成一行，根数相加
        ks(1)(1) = "2C25+2C25+2C25"
        梁分析.梁图.Clear()
        梁分析.上部分析()
        ' The first of the three groups becomes the through bar. The other two equal groups merge
        ' into one "4C25" support bar.
        Assert.Equal({"2C25 300~13600 600/600 8200:1000", "4C25 4700~9200 0/0 "}, Bars())
        ' Restores the single label for the rest of the test.
        ks(1)(1) = "4C25"
        '分位：接头放在跨中 1/3 内，一束分两半
        梁分析.设置.isFenW = True
        梁分析.集注 = 梁分析.集注
        梁分析.梁图.Clear()
        梁分析.上部分析()
        ' Split into two 1C25 bars, with joints at the ends of the middle thirds (700 + 4000 and
        ' 7200 + 4000). This matches the GetSfwei trace in SetJetou.
        Assert.Equal({"1C25 300~13600 600/600 4700:1000,11200:1000", "1C25 300~13600 600/600 4700:1000,11200:1000"}, Bars().Where(Function(b) b.Contains("13600")))
        '箍筋 C8@100/200：两端有柱的跨两端各 1.5h 加密（起步 50），悬挑跨全长按加密间距
        Dim t As New 跨(1500) With {.Width = 1500, .Left = z(2)}
        ' The cantilever has only a left support, so 箍筋分析 uses single spacing for it.
        z(2).Right = t : ks.Add(t)
        梁分析.集注 = New 集中标注("KL1(3A) 300x600" & vbCrLf & "C8@100/200(2)")
        ' 40 per full span and 15 for the 1500 cantilever at @100: ceil(1400 / 100) + 1.
        Assert.Equal({40, 40, 15}, 梁分析.箍筋分析().Select(Function(r) CInt(r(4))))
    End Sub

    <Fact>
    Public Sub The_default_waist_bar_lap_anchorage_and_hook_are_45_diameters()
        梁分析.集注 = New 集中标注("KL1(2) 300x600" & vbCrLf & "2C25;4C25")
        ' A new 设置 with defaults, not read from any file.
        Dim s As New 设置, g As New BiaoZhuSB.Gjing("G2C25", True)
        'Gdj、Gmg、NGxgou 都是 45De
        Assert.Equal({1125, 1125, 1125}, {s.Lle(g), s.GetLae(g), s.GetWanGou(g, 600, New 柱(500))})
        '"abe:40a" 取锚固表 40a 一列（第 2 行、C 级 34d）作 Nmg
        s.Gdj = "abe:40aNmg"
        ' 34 × 25 = 850, against 45 × 25 = 1125 above.
        Assert.Equal(850, s.Lle(g))
    End Sub

    ''' <summary>The beam of the test above in CAD: beam lines, column boxes, the collective and the in-place labels.</summary>
    Private Sub OpenDrawing()
        Dim e As New List(Of String) From {"AcDbLine|from=0,0|to=13500,0", "AcDbLine|from=0,-300|to=13500,-300"}
        For Each x In {0, 6500, 13000}
            e.Add($"AcDbPolyline|points={x},200 {x + 500},200 {x + 500},-500 {x},-500|closed=1")
        Next
        ' Three collective-label lines stacked 300 apart at the left, and the middle support label
        ' over the middle column.
        For Each t In {"-2000,2000|KL1(2) 300x600", "-2000,1700|C8@100/200(2)", "-2000,1400|2C25;4C25", "6500,100|4C25"}
            e.Add($"AcDbText|at={t.Split("|"c)(0)}|height=250|text={t.Split("|"c)(1)}")
        Next
        Dim dir = 梁分析.设置路径
        ' Fields are tab-separated, one entity per line.
        IO.File.WriteAllText(dir & "/d.txt", String.Join(vbLf, e).Replace("|", vbTab))
        ' The pick script holds a single "select all".
        IO.File.WriteAllLines(dir & "/p.txt", {"select all"})
        Environment.SetEnvironmentVariable("TOCAD_DRAWING", dir & "/d.txt")
        Environment.SetEnvironmentVariable("TOCAD_PICKS", dir & "/p.txt")
    End Sub

    ''' <summary>梁 as 010 opens it: New Lang_Form, onSetDataTable joined, 设置路径 set, shown.</summary>
    Private Function OpenBeam(rows As List(Of ArrayList)) As Lang_Form
        ' Every table the window hands out is appended, so rows(n) is the n-th 料表 press.
        Dim f As New Lang_Form()
        AddHandler f.onSetDataTable, Sub(d) rows.Add(d)
        f.Show()
        梁分析.设置 = New 设置 With {.GYcai = "25,9000"}
        梁分析.设置.Set接头({"25"})
        Return f
    End Function

    ''' <summary>The beam of OpenDrawing picked in a beam window as 010 opens it.</summary>
    Private Function PickedBeam(rows As List(Of ArrayList)) As Lang_Form
        NewSettings()
        OpenDrawing()
        Dim f = OpenBeam(rows)
        ' Picking runs the analysis of the drawn beam through the window.
        Ui.ClickItem(f, "拾取ToolStripButton")
        Return f
    End Function

    <Fact>
    Public Sub The_beam_window_picks_a_beam_from_CAD_and_hands_out_its_bars_as_rows()
        ' rows is filled by 料表 presses on this window.
        Dim rows As New List(Of ArrayList), f = PickedBeam(rows)
        ' The first press gives rows(0).
        Ui.ClickItem(f, "料表ToolStripButton")
        ' Only the first row carries the beam name. The support bar has no hooks, so it is a
        ' straight 4500.
        Dim expected = {"KL1(2)|20000|600+14300+600|C25|2|上部1排 接头1|", "|10000|4500|C25|2|上部1排|", "|20000|600+6800+600|C25|4|下部1排|", "|20000|600+6800+600|C25|4|下部1排|",
            "|22|250;550|C8|40|第1跨箍筋|", "|22|250;550|C8|40|第2跨箍筋|"}
        '箍筋 C8@100/200：两端加密区 1.5h = 900 各 10 根，中间 4200 按 200 得 20 根
        Assert.Equal(expected, rows(0).Cast(Of String()).Select(Function(r) String.Join("|", r)))
        ' Two spans were found from three columns.
        Assert.Equal(2, 梁分析.LCount)
        ' No dividing lines have been placed yet.
        Assert.Equal(0, 梁分析.分段数)
        ' Saves an image of the beam drawing.
        f.保存梁图(梁分析.设置路径 & "/KL1.jpg")
        Assert.True(IO.File.Exists(梁分析.设置路径 & "/KL1.jpg"))
        '再拾取而什么也没选：提示，梁不变
        Dim said = ""
        ' Registered before the click, so it runs on the message box the pick opens, records its
        ' text and closes it.
        Modal.Reply(Sub(box)
                        said = Ui.Member(box, "msgbox_text")
                        box.Close()
                    End Sub)
        Ui.ClickItem(f, "拾取ToolStripButton")
        Assert.Contains("请选择梁线", said)
        ' The failed pick leaves the earlier beam in place.
        Assert.Equal(2, 梁分析.LCount)
        '明细表里点这道梁：在（新的）梁窗口重新打开它的深拷贝，料表相同
        Dim tu = 梁分析.DepthClone(f.TuFile)
        f.Close()
        Dim f2 = OpenBeam(rows)
        f2.TuFile = tu
        Ui.ClickItem(f2, "料表ToolStripButton")
        ' The second window's table lands in rows(1) and must match the first.
        Assert.Equal(expected, rows(1).Cast(Of String()).Select(Function(r) String.Join("|", r)))
        f2.Close()
    End Sub

    <Fact>
    Public Sub The_beam_settings_are_saved_and_read_back_and_default_without_a_file()
        ' The new folder has no 梁设置.set, so Open_SZ falls back to defaults: JaLi 150 and a 4500
        ' stock for 25 mm.
        NewSettings()
        梁分析.Open_SZ()
        Assert.Equal({150, 4500}, {梁分析.设置.JaLi, 梁分析.设置.Ycai(25)})
        梁分析.设置.JaLi = 200
        梁分析.设置.GYcai = "25,9000"
        梁分析.Serva_SZ()
        梁分析.设置 = Nothing
        梁分析.Open_SZ()
        ' The changed values survive the write and read.
        Assert.Equal({200, 9000}, {梁分析.设置.JaLi, 梁分析.设置.Ycai(25)})
    End Sub
    <Fact>
    Public Sub The_print_area_and_dividing_line_tools_mark_the_beam_drawing()
        ' cad is the window's drawing control, reached by member name.
        Dim rows As New List(Of ArrayList), f = PickedBeam(rows), cad As CadApplication.CADDraw.CAD_Draw = Ui.Member(f, "CAD")
        '点选一根筋（上部通长筋画在 5400），下方提示它的料表行
        Ui.Click(cad, 7000, 5400)
        ' Clicking on the through bar shows its 料表 row without the name column, joined by spaces.
        Assert.Equal("20000 600+14300+600 C25 2 上部1排 接头1", cad.EditeString)
        '打印区域：第一点前右键不改；两点（任意方向）框出的范围存为 PrintTU，保存梁图按它出图
        Ui.ClickItem(f, "打印区域ToolStripButton")
        Ui.Click(cad, 100, 100, MouseButtons.Right)
        ' A right click before any point leaves the area empty.
        Assert.True(f.PrintTU.IsEmpty)
        Ui.ClickItem(f, "打印区域ToolStripButton")
        ' Points are given bottom-right first; the stored rectangle is still from (1000,3000) with
        ' positive size.
        Ui.Click(cad, 6000, 6000) : Ui.Click(cad, 1000, 3000)
        Dim r = f.PrintTU
        ' Rounded to 10 to absorb screen-to-drawing conversion.
        Assert.Equal({1000, 3000, 5000, 3000}, {r.X, r.Y, r.Width, r.Height}.Select(Function(v) CInt(Math.Round(v / 10) * 10)))
        ' The print area is not added to the drawing's shapes.
        Assert.Empty(cad.Document)
        f.保存梁图(梁分析.设置路径 & "/part.jpg")
        Using b As New Bitmap(梁分析.设置路径 & "/part.jpg")
            ' The 5000 × 3000 area comes out at one pixel per 10 units plus one.
            Assert.Equal({501, 301}, {b.Width, b.Height})
        End Using
        '分界线：左键逐点，右键放下（只点了一点的不放）；撤销取回
        Ui.ClickItem(f, "分界线ToolStripButton")
        Ui.Click(cad, 7000, 3000) : Ui.Click(cad, 100, 100, MouseButtons.Right)
        ' A single point followed by a right click places nothing.
        Assert.Equal(0, 梁分析.分段数)
        Ui.ClickItem(f, "分界线ToolStripButton")
        Ui.Click(cad, 7000, 3000) : Ui.Click(cad, 7000, 6000) : Ui.Click(cad, 100, 100, MouseButtons.Right)
        Assert.Equal(1, 梁分析.分段数)
        ' The placed dividing line holds its two points.
        Assert.Equal(2, cad.Document.OfType(Of Jaltenix.J_LineS2).Single.Count)
        Ui.ClickItem(f, "撤销ToolStripButton")
        ' Undo removes the line, so the count drops back to 0.
        Assert.Equal(0, 梁分析.分段数)
        f.Close()
    End Sub

    ''' <summary>DialogSZ from the beam window's 设置 button; answer runs on the open dialog.</summary>
    Private Sub Settings(f As Lang_Form, answer As Action(Of Form))
        ' Registered first so it runs on the dialog that the button opens.
        Modal.Reply(answer)
        Ui.ClickItem(f, "设置ToolStripButton")
    End Sub
    Private Function C(Of T)(d As Form, name As String) As T
        ' Fetches a named member of the dialog; the cast comes from T.
        Return Ui.Member(d, name)
    End Function

    <Fact>
    Public Sub The_settings_dialog_edits_its_tables_resets_and_saves_and_the_beam_is_worked_out_again()
        Dim rows As New List(Of ArrayList), f = PickedBeam(rows)
        Settings(f, Sub(d)
                        ' The dialog opens showing the current GYcai.
                        Assert.Equal("25,9000", C(Of TextBox)(d, "TextBox1").Text)
                        '▼ ▲ 移动光标所在的行（到头不动）
                        Dim tabs = C(Of TabControl)(d, "TabControl1"), t27 = C(Of TextBox)(d, "TextBox27"), t32 = C(Of TextBox)(d, "TextBox32")
                        tabs.SelectedTab = C(Of TabPage)(d, "TabPage4")
                        ' Position 3 is the start of line "B" ("A" plus CrLf is 3 characters);
                        ' Button6 moves it down one line.
                        t27.Text = "A" & vbCrLf & "B" & vbCrLf & "C" : t27.SelectionStart = 3
                        C(Of Button)(d, "Button6").PerformClick()
                        Assert.Equal("A" & vbCrLf & "C" & vbCrLf & "B", t27.Text)
                        tabs.SelectedTab = C(Of TabPage)(d, "TabPage5")
                        t32.Text = "A" & vbCrLf & "B" : t32.SelectionStart = 0
                        C(Of Button)(d, "Button8").PerformClick()
                        ' The cursor is on the first line, so moving up leaves the text unchanged.
                        Assert.Equal("A" & vbCrLf & "B", t32.Text)
                        t32.SelectionStart = 3
                        C(Of Button)(d, "Button8").PerformClick()
                        ' Position 3 is on line two, which moves above "A".
                        Assert.Equal("B" & vbCrLf & "A", t32.Text)
                        '拉筋表：推荐、示例（插在光标处）、示意图
                        Dim t42 = C(Of TextBox)(d, "TextBox42")
                        tabs.SelectedTab = C(Of TabPage)(d, "TabPage6")
                        C(Of Button)(d, "Button2").PerformClick()
                        t42.SelectionStart = 0
                        C(Of Button)(d, "Button3").PerformClick()
                        ' Button2 fills in the recommended table, then Button3 inserts the example
                        ' at the cursor.
                        Assert.StartsWith("WKLb A8@2s" & vbCrLf & "KLa A6@2s", t42.Text)
                        C(Of Button)(d, "Button5").PerformClick()
                        ' Button5 opens a help form; it is closed so it does not outlast the test.
                        Application.OpenForms.OfType(Of Wb_bangzhu.Form_help).Single.Close()
                        'TextBox1 也展开简写
                        C(Of TextBox)(d, "TextBox1").Text = "25,9000;h根数"
                        Assert.Equal("25,9000;n", C(Of TextBox)(d, "TextBox1").Text)
                        '默认：各项回到默认；取消后原来的设置还在
                        C(Of Button)(d, "Button10").PerformClick()
                        ' Button10 restores every field to its default.
                        Assert.Equal("10,5;12,6;16,8;20,10", C(Of TextBox)(d, "TextBox1").Text)
                        C(Of Button)(d, "Cancel_Button").PerformClick()
                    End Sub)
        Assert.Equal("25,9000", 梁分析.设置.GYcai)
        ' Cancel keeps the old settings and writes no file.
        Assert.False(IO.File.Exists(梁分析.设置路径 & "/梁设置.set"))
        Settings(f, Sub(d)
                        C(Of TabControl)(d, "TabControl1").SelectedTab = C(Of TabPage)(d, "TabPage1")
                        '“...”：按抗震等级（行）与混凝土（GetAbe 的代号）取锚固倍数
                        C(Of Button)(d, "Button1").PerformClick()
                        ' Button1 looks up the anchorage column for the current grade and
                        ' concrete.
                        Assert.Equal("40b", C(Of ComboBox)(d, "ComboBox3").Text)
                        C(Of ComboBox)(d, "ComboBox2").SelectedIndex = 1
                        C(Of ComboBox)(d, "ComboBox3").SelectedIndex = 2
                        ' Answers "No" to the message box that Button4 raises.
                        Modal.Press("No")
                        C(Of Button)(d, "Button4").PerformClick()
                        ' The four anchorage factors are filled in from the chosen row and column.
                        Assert.Equal("32+31+37+45", C(Of MaskedTextBox)(d, "MaskedTextBox7").Text)
                        '自画的大小列表画出各项的文字
                        Using bmp As New Bitmap(40, 20), g = Graphics.FromImage(bmp)
                            g.Clear(Color.White)
                            Dim cb = C(Of ComboBox)(d, "ComboBox1")
                            ' Calls the protected OnDrawItem by reflection to draw item 0 into the
                            ' bitmap; a dark pixel shows that text was drawn.
                            GetType(ComboBox).GetMethod("OnDrawItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cb, {New DrawItemEventArgs(g, cb.Font, New Rectangle(0, 0, 40, 20), 0, DrawItemState.None, Color.Black, Color.White)})
                            Assert.Contains(Enumerable.Range(0, 40 * 20).Select(Function(i) bmp.GetPixel(i Mod 40, i \ 40).R), Function(r) r < 128)
                        End Using
                        ' The stirrup box width cover, expected as GuCyvatixW 60 after saving.
                        C(Of MaskedTextBox)(d, "MaskedTextBox9").Text = "60"
                        '搭接长度写成式子：/N 是直径
                        C(Of TextBox)(d, "TextBox2").Text = "40*/N"
                        'h上/下 的写法：确定时去掉 h，留下上/下
                        C(Of TextBox)(d, "TextBox1").Text = "25,9000;h1/2"
                        ' OK writes the file that Open_SZ reads back below.
                        C(Of Button)(d, "OK_Button").PerformClick()
                    End Sub)
        梁分析.设置 = Nothing
        梁分析.Open_SZ()
        '改了的几项存下读回，其余各项经过对话框不变
        Assert.Equal({60, 32, 31, 37, 45, 100, 150, 450, 100, 12, 10, 50, 80, 3}, {梁分析.设置.GuCyvatixW, 梁分析.设置.Mg(0), 梁分析.设置.Mg(1), 梁分析.设置.Mg(2), 梁分析.设置.Mg(3), 梁分析.设置._F2(0), 梁分析.设置.JaLi, 梁分析.设置.Fuban, 梁分析.设置.BanHou, 梁分析.设置.Lxmg, 梁分析.设置.F20, 梁分析.设置.TaoBao, 梁分析.设置.OTaoH, 梁分析.设置.Pan(0)})
        ' In order: the cover, the four anchorage factors, then the fields the dialog did not
        ' change.
        Assert.Equal({"25b", "4C12"}, {梁分析.设置.YanBao, 梁分析.设置.YanCyvatix2})
        Assert.Equal("25,9000;1/2", 梁分析.设置.GYcai)
        '确定后这道梁按新设置重算：箍筋框宽 300 - 60
        Ui.ClickItem(f, "料表ToolStripButton")
        ' The beam is recomputed with the new cover: 300 - 60 = 240.
        Assert.Equal("|22|240;550|C8|40|第1跨箍筋|", String.Join("|", CType(rows(0)(4), String())))
        Assert.Equal("40*/N", 梁分析.设置.Zdj)
        ' The through bar row is unchanged by the settings edit.
        Assert.Equal("KL1(2)|20000|600+14300+600|C25|2|上部1排 接头1|", String.Join("|", CType(rows(0)(0), String())))
        f.Close()
    End Sub
End Class
