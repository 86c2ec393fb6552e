Imports Jaltenix

''' <summary>015's beam (梁): the analysis of a beam's spans and supports, and the beam window as 010 drives it.</summary>
Public Class BeamTests
    ''' <summary>A new folder for the beam settings (设置路径); lap joints for 25 mm bars, 9 m stock, lap 40d.</summary>
    Private Sub NewSettings()
        梁分析.设置路径 = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "rebar-tests", Guid.NewGuid().ToString("N"))).FullName
        梁分析.设置 = New 设置 With {.GYcai = "25,9000", .Zdj = "40*/N"}
        梁分析.设置.Set接头({"25"})
    End Sub

    ''' <summary>Each bar: label, ends, hooks, joints.</summary>
    Private Function Bars() As String()
        Return 梁分析.梁图.Where(Function(g) g.Gjing.SL > 0).Select(Function(g) $"{g.BGjing} {g.LPoint.X}~{g.RPoint.X} {g.Lgo}/{g.Rgo} {String.Join(",", g.JeTou.Select(Function(j) j.X & ":" & j.Lcang))}").ToArray
    End Function

    <Fact>
    Public Sub A_two_span_beam_gets_through_and_support_top_bars_bottom_bars_and_joints()
        NewSettings()
        '柱 500 宽，两跨各 6000（图上自 200 起）；中柱上 4C25，集中标注 2C25;4C25
        Dim z = {New 柱(500), New 柱(500), New 柱(500)}, ks As New List(Of 跨)
        For i = 0 To 1
            ks.Add(New 跨(6000) With {.Width = 6000, .Left = z(i), .Right = z(i + 1)})
            z(i).Right = ks(i) : z(i + 1).Left = ks(i)
        Next
        ks(1)(1) = "4C25"
        梁分析.梁 = ks
        梁分析.集注 = New 集中标注("KL1(2) 300x600" & vbCrLf & "2C25;4C25")
        梁分析.上部分析()
        梁分析.下部分析()
        '通长筋两端弯锚 600（柱宽不够直锚）、一个搭接接头；支座筋伸出净跨 1/3；下部筋每跨锚入两端柱
        Assert.Equal({"2C25 300~13600 600/600 8200:1000", "2C25 4700~9200 0/0 ", "4C25 300~7100 600/600 ", "4C25 6800~13600 600/600 "}, Bars())
        '分位：接头放在跨中 1/3 内，一束分两半
        梁分析.设置.isFenW = True
        梁分析.集注 = 梁分析.集注
        梁分析.梁图.Clear()
        梁分析.上部分析()
        Assert.Equal({"1C25 300~13600 600/600 4700:1000,11200:1000", "1C25 300~13600 600/600 4700:1000,11200:1000"}, Bars().Where(Function(b) b.Contains("13600")))
    End Sub

    ''' <summary>The beam of the test above in CAD: beam lines, column boxes, the collective and the in-place labels.</summary>
    Private Sub OpenDrawing()
        Dim e As New List(Of String) From {"AcDbLine|from=0,0|to=13500,0", "AcDbLine|from=0,-300|to=13500,-300"}
        For Each x In {0, 6500, 13000}
            e.Add($"AcDbPolyline|points={x},200 {x + 500},200 {x + 500},-500 {x},-500|closed=1")
        Next
        For Each t In {"-2000,2000|KL1(2) 300x600", "-2000,1700|C8@100/200(2)", "-2000,1400|2C25;4C25", "6500,100|4C25"}
            e.Add($"AcDbText|at={t.Split("|"c)(0)}|height=250|text={t.Split("|"c)(1)}")
        Next
        Dim dir = 梁分析.设置路径
        IO.File.WriteAllText(dir & "/d.txt", String.Join(vbLf, e).Replace("|", vbTab))
        IO.File.WriteAllLines(dir & "/p.txt", {"select all"})
        Environment.SetEnvironmentVariable("TOCAD_DRAWING", dir & "/d.txt")
        Environment.SetEnvironmentVariable("TOCAD_PICKS", dir & "/p.txt")
    End Sub

    ''' <summary>梁 as 010 opens it: New Lang_Form, onSetDataTable joined, 设置路径 set, shown.</summary>
    Private Function OpenBeam(rows As List(Of ArrayList)) As Lang_Form
        Dim f As New Lang_Form()
        AddHandler f.onSetDataTable, Sub(d) rows.Add(d)
        f.Show()
        梁分析.设置 = New 设置 With {.GYcai = "25,9000", .Zdj = "40*/N"}
        梁分析.设置.Set接头({"25"})
        Return f
    End Function

    <Fact>
    Public Sub The_beam_window_picks_a_beam_from_CAD_and_hands_out_its_bars_as_rows()
        NewSettings()
        OpenDrawing()
        Dim rows As New List(Of ArrayList), f = OpenBeam(rows)
        Ui.ClickItem(f, "拾取ToolStripButton")
        Ui.ClickItem(f, "料表ToolStripButton")
        Dim expected = {"KL1(2)|20000|600+14300+600|C25|2|上部1排 接头1|", "|10000|4500|C25|2|上部1排|", "|20000|600+6800+600|C25|4|下部1排|", "|20000|600+6800+600|C25|4|下部1排|"}
        Assert.Equal(expected, rows(0).Cast(Of String()).Select(Function(r) String.Join("|", r)))
        Assert.Equal(2, 梁分析.LCount)
        Assert.Equal(0, 梁分析.分段数)
        f.保存梁图(梁分析.设置路径 & "/KL1.jpg")
        Assert.True(IO.File.Exists(梁分析.设置路径 & "/KL1.jpg"))
        '再拾取而什么也没选：提示，梁不变
        Dim said = ""
        Modal.Reply(Sub(box)
                        said = Ui.Member(box, "msgbox_text")
                        box.Close()
                    End Sub)
        Ui.ClickItem(f, "拾取ToolStripButton")
        Assert.Contains("请选择梁线", said)
        Assert.Equal(2, 梁分析.LCount)
        '明细表里点这道梁：在（新的）梁窗口重新打开它的深拷贝，料表相同
        Dim tu = 梁分析.DepthClone(f.TuFile)
        f.Close()
        Dim f2 = OpenBeam(rows)
        f2.TuFile = tu
        Ui.ClickItem(f2, "料表ToolStripButton")
        Assert.Equal(expected, rows(1).Cast(Of String()).Select(Function(r) String.Join("|", r)))
        f2.Close()
    End Sub

    <Fact>
    Public Sub The_beam_settings_are_saved_and_read_back_and_default_without_a_file()
        NewSettings()
        梁分析.Open_SZ()
        Assert.Equal({150, 4500}, {梁分析.设置.JaLi, 梁分析.设置.Ycai(25)})
        梁分析.设置.JaLi = 200
        梁分析.设置.GYcai = "25,9000"
        梁分析.Serva_SZ()
        梁分析.设置 = Nothing
        梁分析.Open_SZ()
        Assert.Equal({200, 9000}, {梁分析.设置.JaLi, 梁分析.设置.Ycai(25)})
    End Sub
End Class
