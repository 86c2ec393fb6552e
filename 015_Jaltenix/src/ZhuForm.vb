Imports CadApplication.CADDraw
Imports BiaoZhuSB
Imports Post
Public Class ZhuForm


    ''' <summary>
    ''' Cform is the main drawing surface. The default property returns its Document, so after any
    ''' assignment Me(0) and Cform.Document are the same 柱大样 object.
    ''' </summary>
    Dim Cform As New CAD_Draw
    Dim Cform2 As New CAD_Draw
    Public QandZTuS As QandZTuS
    ''' <summary>
    ''' This is written only by the default property setter, from the index it is given. Load reads
    ''' it to pick the starting tool and Button2 reads it to pick the save path, so it must be set
    ''' before the form loads.
    ''' </summary>
    Public 模式 As Integer = 0 '0 定编新建柱   1  标注柱   2 修改类
    ''' <summary>
    ''' Pushes a deep copy of the current document onto 撤销器, so later edits to the live document do
    ''' not change the snapshot. Call it before an edit, as the label-placing button and redo do.
    ''' </summary>
    Public Sub SaveCX()
        撤销器.Push(梁分析.DepthClone(Me(0)))
    End Sub

    ''' <summary>
    ''' Undo and redo stacks of whole-document clones. They are untyped Stacks, so Pop returns an
    ''' Object that is assigned straight back to Cform.Document.
    ''' </summary>
    Public 撤销器 As New Stack
    Public 还原器 As New Stack
    ''' <summary>
    ''' Get ignores the index. Set uses the index as the new 模式: 2 also disables the toolbar and
    ''' both group boxes, and 3 disables only the group boxes. Any Me(0) = ... inside this form
    ''' therefore resets 模式 to 0.
    ''' </summary>
    Default Public Property 柱大样(ByVal i As Integer) As 柱大样
        Get
            Return Cform.Document
        End Get
        Set(ByVal value As 柱大样)
            模式 = i
            ' The text boxes are filled before the document is swapped, which requires value.Bgao
            ' and value.GuLab to be non-Nothing or this throws.
            TextBox1.Text = value.Name
            TextBox4.Text = value.Bgao.Text
            TextBox3.Text = value.GuLab.Text3
            Cform.Document = value
            If i = 2 Then
                ToolStrip1.Enabled = False
                GroupBox1.Enabled = False
                GroupBox2.Enabled = False
            End If
            If i = 3 Then
                GroupBox1.Enabled = False
                GroupBox2.Enabled = False
            End If
        End Set
    End Property

    '自动取土
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' TopMost is cleared while Execution picks from the drawing and is restored to its earlier
        ' value once the new data is in.
        Dim TopMe = Me.TopMost
        Me.TopMost = False
        关闭菜单()
        ' Goes through the default property setter, so 模式 becomes 0 and the text boxes are
        ' refilled. The next line then replaces Cform.Document with a second fresh instance, and
        ' that second one is what GetElement and SetLength act on.
        Me(0) = New 柱大样
        Cform.Document = New 柱大样
        ' Val reads only a leading number, so text such as "abc" gives 0. The value is saved to
        ' settings so Load puts it back into TextBox5 next time.
        Execution.Zom = Val(TextBox5.Text)
        My.Settings.Z_Zoom = Execution.Zom
        My.Settings.Save()
        ' AllChoice is the only step that differs from the four-side handler, which calls
        ' Surround. Everything after it copies Execution's results the same way in both handlers.
        Execution.AllChoice()
        TextBox1.Text = Execution.Name
        TextBox3.Text = Execution.GetGuCyvatix.Text
        ' Elevation is written as "X,Y". This is the text Button2 later passes to ZhuBdao.
        TextBox4.Text = Execution.Elevation.X & "," & Execution.Elevation.Y
        ' GetElement runs before SetLength, in the same order as in the four-side handler.
        Me(0).GetElement()
        Me(0).SetLength()
        Me.TopMost = TopMe
        ' Resets the view to the same scale 0.25 and offset -800, -200 that Load uses.
        Cform.SetNewMatrix(0.25, -800, -200)


    End Sub
    '4边取土
    Private Sub Button4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim TopMe = Me.TopMost
        Me.TopMost = False
        关闭菜单()
        Me(0) = New 柱大样
        Cform.Document = New 柱大样
        Execution.Zom = Val(TextBox5.Text)
        My.Settings.Z_Zoom = Execution.Zom
        My.Settings.Save()
        Execution.Surround()
        TextBox1.Text = Execution.Name
        TextBox3.Text = Execution.GetGuCyvatix.Text
        TextBox4.Text = Execution.Elevation.X & "," & Execution.Elevation.Y
        Me(0).GetElement()
        Me(0).SetLength()
        Me.TopMost = TopMe
        Cform.SetNewMatrix(0.25, -800, -200)
    End Sub
    ''' <summary>
    ''' Hosts Cform in Panel1 and hooks onDrawEnd for the dimension overlay. Mode 2 starts with
    ''' ZhuTooL5 and every other mode with ZhuTooL3.
    ''' </summary>
    Private Sub ZhuForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Cform.Name = "Cform1"
        TextBox5.Text = My.Settings.Z_Zoom
        Panel1.Controls.Add(Cform)
        AddHandler Cform.onDrawEnd, AddressOf onDrawEnd
        Cform.Dock = DockStyle.Fill
        Me.Left = 10
        Cform.Cursor = 梁分析.Cursor十
        Cform.光标1 = 梁分析.Cursor十
        If 模式 = 2 Then
            Cform.BaseTool = New ZhuTooL5(Cform)
        Else
            Cform.BaseTool = New ZhuTooL3(Cform)
        End If

        Cform.SetNewMatrix(0.25, -800, -200)
        ' Cform keeps a reference to this form in its Tag.
        Cform.Tag = Me
    End Sub


    ''' <summary>
    ''' Runs after each Cform redraw. It gathers the x and y of every non-blue C_Box edge and every
    ''' GLine endpoint. With at least two distinct values on each axis, it draws a horizontal
    ''' dimension chain above the highest y and a vertical chain left of the lowest x, each segment
    ''' labelled with its length.
    ''' </summary>
    Private Sub onDrawEnd(ByVal g As System.Drawing.Graphics, ByVal zoom As Single)
        If Cform.Document.Count > 0 Then
            Dim Listx As New List(Of Single)
            Dim Listy As New List(Of Single)
            For i = 0 To Cform.Document.Count - 1
                ' Boxes drawn in blue add no coordinates, so they get no dimension ticks.
                If TypeOf (Cform.Document.Item(i)) Is C_Box And Cform.Document.Item(i).PenColor <> Color.Blue Then
                    Dim r = CType(Cform.Document.Item(i), C_Box).Rectangle
                    Listx.Add(r.Left)
                    Listx.Add(r.Right)
                    Listy.Add(r.Bottom)
                    Listy.Add(r.Top)
                End If

                If TypeOf (Cform.Document.Item(i)) Is GLine Then
                    Dim G1 = CType(Cform.Document.Item(i), GLine)
                    Listx.Add(G1.Line.X1)
                    Listx.Add(G1.Line.X2)
                    Listy.Add(G1.Line.Y1)
                    Listy.Add(G1.Line.Y2)
                End If

            Next
            ' Distinct merges shared edges into one tick. The Count > 1 test below then needs two
            ' different values on each axis before anything is drawn.
            Listx = Listx.Distinct.ToList
            Listy = Listy.Distinct.ToList
            If Listx.Count > 1 And Listy.Count > 1 Then
                ' Snapping runs only while ZhuTooL2 is active and CADTU is Nothing. The mouse
                ' snaps to a 50-unit grid measured from the minimum. Example with x from 0 to 600:
                ' mouse 237 gives Truncate(4.74)*50 = 200, and 200 is added as an extra tick.
                ' Mouse 570 is within 50 of the maximum, so it snaps to 600 and adds nothing.
                If TypeOf (Cform.BaseTool) Is ZhuTooL2 Then
                    If Cform.CADTU Is Nothing Then
                        Dim x1 = Cform.MousePoint.X
                        Dim y1 = Cform.MousePoint.Y
                        ' The point counts as inside if it lies between the extremes on either
                        ' axis. The other axis is still snapped, and Truncate rounds toward zero,
                        ' so y = min - 30 snaps to min.
                        If (x1 > Listx.Min And x1 < Listx.Max) Or (y1 > Listy.Min And y1 < Listy.Max) Then
                            Dim x7 = x1
                            If Math.Abs(x7 - Listx.Max) < 50 Then
                                x7 = Listx.Max
                            Else
                                x7 = Listx.Min + Math.Truncate((x1 - Listx.Min) / 50) * 50
                                Listx.Add(x7)
                            End If

                            Dim y7 = y1

                            If Math.Abs(y7 - Listy.Max) < 50 Then
                                y7 = Listy.Max
                            Else
                                y7 = Listy.Min + Math.Truncate((y1 - Listy.Min) / 50) * 50
                                Listy.Add(y7)
                            End If
                            ' Outside both ranges FindPt is cleared, so ZhuTooL2 gets no snapped
                            ' point.
                            CType(Cform.BaseTool, ZhuTooL2).FindPt = New PointF(x7, y7)
                        Else
                            CType(Cform.BaseTool, ZhuTooL2).FindPt = Nothing
                        End If
                    End If
                End If

                ' Ascending order makes neighbouring entries the segment ends, with index 0 the
                ' minimum and Last the maximum.
                Listx.Sort()
                Listy.Sort()
                Dim y8 = Listy.Max
                ' The dimension line sits 150 above the top and reaches 50 past each end. Each x
                ' gets an extension line from +100 to +200 and a thick slanted tick from (x-15,
                ' +135) to (x+15, +165). All values are model units times zoom.
                g.DrawLine(Pens.Lime, (Listx(0) - 50) * zoom, (y8 + 150) * zoom, (Listx.Last + 50) * zoom, (y8 + 150) * zoom)
                For i = 0 To Listx.Count - 1
                    g.DrawLine(Pens.Lime, Listx(i) * zoom, (y8 + 200) * zoom, Listx(i) * zoom, (y8 + 100) * zoom)
                    Using tickPen As New Pen(Brushes.Lime, 10 * zoom)
                        g.DrawLine(tickPen, (Listx(i) - 15) * zoom, (y8 + 135) * zoom, (Listx(i) + 15) * zoom, (y8 + 165) * zoom)
                    End Using
                    If i < Listx.Count - 1 Then
                        ' Converting Single to Integer rounds. A snapped value equal to an
                        ' existing one gives d = 0, which is skipped. Example: 0, 200, 600 gives
                        ' label 200 centred at 100 and label 400 centred at 400.
                        Dim d As Integer = (Listx(i + 1) - Listx(i))
                        If d > 0 Then
                            Dim cy = (Listx(i) + d / 2) * zoom
                            ZGDI.ZGDI.DrawString(g, CStr(d), cy, (y8 + 220) * zoom, 50 * zoom, Color.White, 0, 1, 0, "Arial")
                        End If
                    End If

                Next

                ' Mirrors the horizontal chain. The line is 150 left of the lowest x, extensions
                ' run from x-100 to x-200, and labels sit at x-220 with -90 passed where the
                ' horizontal chain passes 0.
                Dim x8 = Listx.Min
                g.DrawLine(Pens.Lime, (x8 - 150) * zoom, (Listy.First - 50) * zoom, (x8 - 150) * zoom, (Listy.Last + 50) * zoom)
                For i = 0 To Listy.Count - 1
                    g.DrawLine(Pens.Lime, (x8 - 100) * zoom, Listy(i) * zoom, (x8 - 200) * zoom, Listy(i) * zoom)
                    Using tickPen As New Pen(Brushes.Lime, 10 * zoom)
                        g.DrawLine(tickPen, (x8 - 165) * zoom, (Listy(i) + 15) * zoom, (x8 - 135) * zoom, (Listy(i) - 15) * zoom)
                    End Using
                    If i < Listy.Count - 1 Then
                        Dim d As Integer = (Listy(i + 1) - Listy(i))
                        If d > 0 Then
                            Dim cy = (Listy(i) + d / 2) * zoom
                            ZGDI.ZGDI.DrawString(g, CStr(d), (x8 - 220) * zoom, cy, 50 * zoom, Color.White, -90, 1, 0, "Arial")
                        End If

                    End If

                Next

            End If


        End If


    End Sub

    ''' <summary>
    ''' Same overlay and snapping as onDrawEnd, but for Cform2. It is hooked only when 下层柱 is given
    ''' a value.
    ''' </summary>
    Private Sub onDrawEnd2(ByVal g As System.Drawing.Graphics, ByVal zoom As Single)
        If Cform2.Document.Count > 0 Then
            Dim Listx As New List(Of Single)
            Dim Listy As New List(Of Single)
            For i = 0 To Cform2.Document.Count - 1
                If TypeOf (Cform2.Document.Item(i)) Is C_Box And Cform2.Document.Item(i).PenColor <> Color.Blue Then
                    Dim r = CType(Cform2.Document.Item(i), C_Box).Rectangle
                    Listx.Add(r.Left)
                    Listx.Add(r.Right)
                    Listy.Add(r.Bottom)
                    Listy.Add(r.Top)
                End If

                If TypeOf (Cform2.Document.Item(i)) Is GLine Then
                    Dim G1 = CType(Cform2.Document.Item(i), GLine)
                    Listx.Add(G1.Line.X1)
                    Listx.Add(G1.Line.X2)
                    Listy.Add(G1.Line.Y1)
                    Listy.Add(G1.Line.Y2)
                End If

            Next
            Listx = Listx.Distinct.ToList
            Listy = Listy.Distinct.ToList
            If Listx.Count > 1 And Listy.Count > 1 Then
                If TypeOf (Cform2.BaseTool) Is ZhuTooL2 Then
                    If Cform2.CADTU Is Nothing Then
                        Dim x1 = Cform2.MousePoint.X
                        Dim y1 = Cform2.MousePoint.Y
                        If (x1 > Listx.Min And x1 < Listx.Max) Or (y1 > Listy.Min And y1 < Listy.Max) Then
                            Dim x7 = x1
                            If Math.Abs(x7 - Listx.Max) < 50 Then
                                x7 = Listx.Max
                            Else
                                x7 = Listx.Min + Math.Truncate((x1 - Listx.Min) / 50) * 50
                                Listx.Add(x7)
                            End If

                            Dim y7 = y1

                            If Math.Abs(y7 - Listy.Max) < 50 Then
                                y7 = Listy.Max
                            Else
                                y7 = Listy.Min + Math.Truncate((y1 - Listy.Min) / 50) * 50
                                Listy.Add(y7)
                            End If
                            CType(Cform2.BaseTool, ZhuTooL2).FindPt = New PointF(x7, y7)
                        Else
                            CType(Cform2.BaseTool, ZhuTooL2).FindPt = Nothing
                        End If
                    End If
                End If

                Listx.Sort()
                Listy.Sort()
                Dim y8 = Listy.Max
                g.DrawLine(Pens.Lime, (Listx(0) - 50) * zoom, (y8 + 150) * zoom, (Listx.Last + 50) * zoom, (y8 + 150) * zoom)
                For i = 0 To Listx.Count - 1
                    g.DrawLine(Pens.Lime, Listx(i) * zoom, (y8 + 200) * zoom, Listx(i) * zoom, (y8 + 100) * zoom)
                    Using tickPen As New Pen(Brushes.Lime, 10 * zoom)
                        g.DrawLine(tickPen, (Listx(i) - 15) * zoom, (y8 + 135) * zoom, (Listx(i) + 15) * zoom, (y8 + 165) * zoom)
                    End Using
                    If i < Listx.Count - 1 Then
                        Dim d As Integer = (Listx(i + 1) - Listx(i))
                        If d > 0 Then
                            Dim cy = (Listx(i) + d / 2) * zoom
                            ZGDI.ZGDI.DrawString(g, CStr(d), cy, (y8 + 220) * zoom, 50 * zoom, Color.White, 0, 1, 0, "Arial")
                        End If
                    End If

                Next

                Dim x8 = Listx.Min
                g.DrawLine(Pens.Lime, (x8 - 150) * zoom, (Listy.First - 50) * zoom, (x8 - 150) * zoom, (Listy.Last + 50) * zoom)
                For i = 0 To Listy.Count - 1
                    g.DrawLine(Pens.Lime, (x8 - 100) * zoom, Listy(i) * zoom, (x8 - 200) * zoom, Listy(i) * zoom)
                    Using tickPen As New Pen(Brushes.Lime, 10 * zoom)
                        g.DrawLine(tickPen, (x8 - 165) * zoom, (Listy(i) + 15) * zoom, (x8 - 135) * zoom, (Listy(i) - 15) * zoom)
                    End Using
                    If i < Listy.Count - 1 Then
                        Dim d As Integer = (Listy(i + 1) - Listy(i))
                        If d > 0 Then
                            Dim cy = (Listy(i) + d / 2) * zoom
                            ZGDI.ZGDI.DrawString(g, CStr(d), (x8 - 220) * zoom, cy, 50 * zoom, Color.White, -90, 1, 0, "Arial")
                        End If

                    End If

                Next

            End If


        End If


    End Sub

    '图形画点截取
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        关闭菜单()
        ' ZhuTooL2 is the tool that switches on the grid snapping in the draw-end overlays.
        Cform.BaseTool = New ZhuTooL2(Cform)
    End Sub

    '放拉钩
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        关闭菜单()
        Cform.BaseTool = New 放拉钩(Cform)
    End Sub


    '放标注
    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click

        关闭菜单()
        ' Takes a snapshot first. Every GPoint marked 内定点 then gets this Jb as its Typ, and every
        ' element's Show goes back to 默认. Only when no point was marked does the tool switch to
        ' 放圆点 with the same Jb.
        Dim Jb As New Jb_Zj(ToolStripButton3.Text)
        Dim Btnew = True
        SaveCX()
        For i = 0 To Cform.Document.Count - 1
            If Cform.Document(i).Show = DisplayMode.内定点 And TypeOf (Cform.Document(i)) Is GPoint Then
                CType(Cform.Document(i), GPoint).Typ = Jb
                Btnew = False
            End If
            Cform.Document(i).Show = DisplayMode.默认
        Next

        If Btnew Then
            Cform.BaseTool = New 放圆点(Cform, Jb)
        End If

    End Sub


    '选择
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        关闭菜单()
        Cform.BaseTool = New 框选(Cform)
    End Sub

    Private Sub ToolStripButton6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton6.Click
        关闭菜单()
        '清空
        Me(0).Clear()
        ' Repaints after the clear. No snapshot is pushed here.
        Cform.DrawShap()
    End Sub

    '保存
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' CAD is minimised first. Only modes 0 and 1 validate and save; in modes 2 and 3 nothing
        ' else happens and the dialog stays open.
        Dim Save = True
        AutoCADopen.MinCAD()
        If 模式 < 2 Then
            Dim kf = True

            ' Checks run in order and each failure shows a message and stops the save. The name,
            ' without any "Sg_", must not be empty. Gujing must give non-zero ZJ and J1. The
            ' elevation is rejected when Sb and Eb are both 0 or Sb >= Eb; for example Sb = Eb = 3
            ' fails.
            Dim Gt = TextBox1.Text.Replace("Sg_", "")
            Dim Gd = TextBox4.Text
            Dim Gg = TextBox3.Text
            Dim Bd As New ZhuBdao(Gd)
            Dim Sd As New Gujing(Gg, True)
            If Gt = "" Then
                MsgBox("名称不能为空", MsgBoxStyle.OkOnly, "提示")
                kf = False

            Else
                If Sd.ZJ = 0 Or Sd.J1 = 0 Then
                    MsgBox("钢筋不准空", MsgBoxStyle.OkOnly, "提示")
                    kf = False
                Else
                    If (Bd.Sb = 0 And Bd.Eb = 0) Or Bd.Sb >= Bd.Eb Then
                        MsgBox("标高不准空", MsgBoxStyle.OkOnly, "提示")
                        kf = False
                    End If
                End If
            End If
            If kf Then
                ' A new column (mode 0) is refused if FindZ finds any match. In mode 1 the match
                ' may be Me(0) itself, so an edited column keeps its own name. If QandZTuS is
                ' Nothing, nothing is saved and the dialog stays open.
                If 模式 = 0 Then
                    If QandZTuS IsNot Nothing Then
                        Dim 长度 = QandZTuS.FindZ(Gt, Bd.Sb, Bd.Eb)
                        If 长度 Is Nothing Then
                            Me(0).Name = Gt
                            Me(0).Bgao = Bd
                            Me(0).GuLab = Sd
                            ' The event fires before DialogResult is set, so handlers see the
                            ' filled-in 柱大样 while the modal dialog is still open.
                            RaiseEvent onAddDY(Me(0))
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        Else
                            MsgBox("已有同名柱子定义")
                            Save = False
                        End If
                    End If
                Else
                    If QandZTuS IsNot Nothing Then
                        Dim 长度 = QandZTuS.FindZ(Gt, Bd.Sb, Bd.Eb)
                        If 长度 Is Nothing Or Me(0).Equals(长度) Then
                            Me(0).Name = Gt
                            Me(0).Bgao = Bd
                            Me(0).GuLab = Sd
                            RaiseEvent onAddDY(Me(0))
                            Me.DialogResult = Windows.Forms.DialogResult.OK
                        Else
                            MsgBox("已有同名柱子定义")
                        End If
                    End If
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Carries the saved 柱大样 to whoever holds the column list.
    ''' </summary>
    Public Event onAddDY(ByVal data As 柱大样)


    '放定位数
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Reads QZhu of the current document into a local.
        Dim XY = Me(0).QZhu
    End Sub

    '取消
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Minimises CAD as Button2 does, then closes with Cancel, so no onAddDY is raised.
        AutoCADopen.MinCAD()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    '上接 改变
    Private Sub 上接改变1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cform1_Panel1_上.TextChanged
        ' The edit panels carry the selected element in Tag, and each keystroke writes the text
        ' straight into it. A Tag that is not a GPoint is ignored.
        If TypeOf (Cform1_Panel1_上.Tag) Is GPoint Then
            CType(Cform1_Panel1_上.Tag, GPoint).上接 = Cform1_Panel1_上.Text
        End If

    End Sub

    '下插
    Private Sub 下插改变1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cform1_Panel1_下.TextChanged
        If TypeOf (Cform1_Panel1_下.Tag) Is GPoint Then
            CType(Cform1_Panel1_下.Tag, GPoint).下插 = Cform1_Panel1_下.Text
        End If

    End Sub

    '箍筋
    Private Sub 箍筋改变1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cform1_Panel2_箍.TextChanged
        If TypeOf (Cform1_Panel2_箍.Tag) Is GLagou Then
            With CType(Cform1_Panel2_箍.Tag, GLagou)
                ' Hoop text is parsed with False as the second argument, unlike the True used for
                ' the column's own Gujing in Button2.
                .GuLab = New Gujing(Cform1_Panel2_箍.Text, False)
            End With
        ElseIf TypeOf (Cform1_Panel2_箍.Tag) Is GGujin Then
            With CType(Cform1_Panel2_箍.Tag, GGujin)
                .GuLab = New Gujing(Cform1_Panel2_箍.Text, False)
            End With
        End If
    End Sub

    '上接
    Private Sub 上接改变2(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cform2_Panel1_上.TextChanged
        If TypeOf (Cform2_Panel1_上.Tag) Is GPoint Then
            CType(Cform2_Panel1_上.Tag, GPoint).上接 = Cform2_Panel1_上.Text
        End If
    End Sub

    '下插
    Private Sub 下插改变2(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cform2_Panel1_下.TextChanged
        If TypeOf (Cform2_Panel1_下.Tag) Is GPoint Then
            CType(Cform2_Panel1_下.Tag, GPoint).下插 = Cform2_Panel1_下.Text
        End If
    End Sub

    '箍筋
    Private Sub 箍筋改变2(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cform2_Panel2_箍.TextChanged
        If TypeOf (Cform2_Panel2_箍.Tag) Is GLagou Then
            With CType(Cform2_Panel2_箍.Tag, GLagou)
                .GuLab = New Gujing(Cform2_Panel2_箍.Text, False)
            End With
        ElseIf TypeOf (Cform2_Panel2_箍.Tag) Is GGujin Then
            With CType(Cform2_Panel2_箍.Tag, GGujin)
                .GuLab = New Gujing(Cform2_Panel2_箍.Text, False)
            End With
        End If

    End Sub

    ''' <summary>
    ''' Hides all four edit panels, so their TextChanged handlers stop receiving typing for the
    ''' element held in Tag. Every tool switch, pick and save path calls it first.
    ''' </summary>
    Private Sub 关闭菜单()
        Cform1_Panel1.Visible = False
        Cform1_Panel2.Visible = False
        Cform2_Panel1.Visible = False
        Cform2_Panel2.Visible = False

    End Sub

    ''' <summary>
    ''' Nothing is ignored. Otherwise the form grows to 704 high and Panel2 is laid under Panel1,
    ''' 250 high. A new Cform2 replaces the field's one. P = 1 gives ZhuTooL3 and any other P gives
    ''' ZhuTooL5.
    ''' </summary>
    Public WriteOnly Property 下层柱(ByVal P As Integer) As 柱大样
        Set(ByVal value As 柱大样)
            If value IsNot Nothing Then
                Me.Height = 704
                Panel2.Left = 0
                Panel2.Top = Panel1.Bottom
                Panel2.Width = Panel1.Width
                Panel2.Height = 250

                Cform2 = New CAD_Draw
                Cform2.Name = "Cform2"
                Panel2.Controls.Add(Cform2)
                Cform2.Dock = DockStyle.Fill
                Cform2.Cursor = 梁分析.Cursor十
                Cform2.光标1 = 梁分析.Cursor十
                If P = 1 Then
                    Cform2.BaseTool = New ZhuTooL3(Cform2)
                Else
                    Cform2.BaseTool = New ZhuTooL5(Cform2)
                End If
                Cform2.Document = value
                Cform2.SetNewMatrix(0.25, -800, -200)
                Cform2.Tag = Me
                AddHandler Cform2.onDrawEnd, AddressOf onDrawEnd2
            End If
        End Set
    End Property

    ''' <summary>
    ''' Undo clones the live document onto 还原器, then makes the popped snapshot the live document.
    ''' </summary>
    Private Sub ToolStripButton7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton7.Click
        If 撤销器.Count > 0 Then
            还原器.Push(梁分析.DepthClone(Cform.Document))
            Cform.Document = 撤销器.Pop
            Cform.DrawShap()
        End If

    End Sub

    ''' <summary>
    ''' Redo first snapshots the current document through SaveCX, so undo can step back again, then
    ''' shows the popped clone.
    ''' </summary>
    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        If 还原器.Count > 0 Then
            SaveCX()
            Cform.Document = 还原器.Pop
            Cform.DrawShap()
        End If

    End Sub


    ''' <summary>
    ''' Takes the length of a picked line or polyline as the zoom value in TextBox5. Other entity
    ''' types and a cancelled pick leave it unchanged.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If AutoCADopen.连接CAD Then
            Dim 带坐标 = AutoCADopen.GetEntity("选取底图")
            If 带坐标 IsNot Nothing Then
                If 带坐标.EntityName = "AcDbPolyline" Or 带坐标.EntityName = "AcDbLine" Then
                    Dim dll As Single = 带坐标.Length
                    TextBox5.Text = dll
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Zoom is the typed real length divided by the measured length. For example, 2500 measured and
    ''' 5000 typed gives 2. Both lengths are rounded to Integer, so a pick shorter than 0.5, or an
    ''' empty or non-numeric entry, makes one side 0 and writes nothing.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        If AutoCADopen.连接CAD Then
            Dim p1 = AutoCADopen.GetPoint("指定第一点")
            If p1 Is Nothing Then Exit Sub
            Dim p2 = AutoCADopen.GetPoint(p1, "指定第二点")
            If p2 Is Nothing Then Exit Sub
            Dim L1 = New X_Line(p1(0), p1(1), p2(0), p2(1))
            Dim len1 As Integer = L1.Length
            ' The form drops out of topmost for the input box and is then set topmost, whatever it
            ' was before.
            TopMost = False
            Dim len2 As Integer = Val(InputBox("请输入两点间的长度", "输入", "", -1, -1))
            TopMost = True
            If len1 > 0 And len2 > 0 Then
                Dim bi As Single = len2 / len1

                TextBox5.Text = bi

            End If
        End If
    End Sub


    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
        关闭菜单()
        ' Switches Cform to the 删除 tool after hiding the edit panels.
        Cform.BaseTool = New 删除(Cform)
    End Sub
End Class
