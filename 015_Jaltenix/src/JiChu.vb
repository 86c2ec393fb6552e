''' <summary>
''' Shared helpers for a raft-slab module that keep settings on disk, import slab outlines from a
''' running AutoCAD selection and prepare rebar data. 拾取基础图 reads lines and polylines from the
''' selection, copies their colours and moves them so the smallest corner sits at the origin. It
''' then clears the shared CAD canvas layers and draws the geometry into layer "图1". 边线整理 merges
''' overlapping collinear edge segments, and GetPath chains the result into one closed polygon. Llae
''' turns the joint formulas kept in the settings into lengths, Copy筏筋 deep-copies a rebar with its
''' joints, and GetData builds list rows. The shared fields FaBanForm, 筏板, CAD and 筏设 must be
''' assigned before these methods run, and Open_SZ must run before Llae reads 筏设.
''' </summary>
Public Class JiChu
    Public Shared FaBanForm As FabanForm
    Public Shared 筏板 As FaBanFil
    ''' <summary>
    ''' Drawing canvas whose named layers 拾取基础图 clears and fills, and whose Document list 删除 filters
    ''' by LayerID.
    ''' </summary>
    Public Shared CAD As CadApplication.CADDraw.CAD_Draw
    ''' <summary>
    ''' Settings object loaded by Open_SZ and written by Serva_SZ; Llae reads its F1, F2 and F3
    ''' formula strings.
    ''' </summary>
    Public Shared 筏设 As 筏设

    ''' <summary>
    ''' Loads the settings from 筏板.set; any failure, such as a missing or unreadable file, falls
    ''' back to fresh defaults.
    ''' </summary>
    Public Shared Sub Open_SZ()
        Try
            Using readStream As New IO.FileStream(梁分析.设置路径 & "\筏板.set", IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                筏设 = formatter.Deserialize(readStream)
            End Using
        Catch ex As Exception
            筏设 = New 筏设
            ' Writing the defaults straight away means the next Open_SZ finds a readable file.
            Serva_SZ()
        End Try

    End Sub

    ''' <summary>
    ''' CreateDirectory does nothing when the folder already exists, and FileMode.Create truncates
    ''' any earlier settings file before the current 筏设 is serialized.
    ''' </summary>
    Public Shared Sub Serva_SZ()
        IO.Directory.CreateDirectory(梁分析.设置路径)
        Dim writeStream As New IO.FileStream(梁分析.设置路径 & "\筏板.set", IO.FileMode.Create)
        Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        formatter.Serialize(writeStream, 筏设)

        writeStream.Close()
    End Sub

    '从Cad取线
    Public Shared Sub 拾取基础图()
        ' These receive the start and end width of the first polyline segment by reference through
        ' GetWidth.
        Dim Acab_PT0 As Double, Acab_PT1 As Double
        Dim acadOpened As Boolean
        ' Nothing happens unless a connection to AutoCAD is made.
        acadOpened = AutoCADopen.连接CAD()

        If acadOpened = True Then
            Try
                ' A selection set with this name may remain from an earlier run, and Add fails on
                ' a duplicate name; the empty Catch covers the case where none exists.
                AutoCADopen.AcadDet.SelectionSets("开始获取数据").Delete()
            Catch ex As Exception
            End Try
            Dim SelSet As Object = AutoCADopen.AcadDet.SelectionSets.Add("开始获取数据")
            ' Blocks until the user finishes picking objects in AutoCAD.
            SelSet.SelectOnScreen()
            AutoCADopen.MinCAD()

            FaBanForm.ProgressBar1.Style = ProgressBarStyle.Blocks
            FaBanForm.Label2.Text = "开始..获取筏板数据:" & SelSet.Count & "个"
            FaBanForm.Panel2.Visible = True
            Dim Items As Integer
            Items = SelSet.Count
            FaBanForm.ProgressBar1.Maximum = Items
            FaBanForm.ProgressBar1.Value = 0
            ' 1-based counter shown in Label3 as the current object.
            Dim a As Integer = 1


            Dim JLines As New List(Of J_Line)
            Dim PLines As New List(Of J_LineS)
            Dim minX As Double = 0                     '把块放在一个区域内
            Dim minY As Double = 0



            Try
                Dim Item1 As Object = Nothing
                Dim Item2 As Object = Nothing
                Dim got_message As Boolean = False
                ' Only AcDbLine and AcDbPolyline objects are read; any other object type is passed
                ' over.
                For 图元 = 0 To Items - 1
                    FaBanForm.Label3.Text = "第-" & a & "个"
                    a = a + 1
                    FaBanForm.ProgressBar1.PerformStep()
                    Select Case SelSet.Item(图元).ObjectName
                        Case "AcDbLine"                                                                                        '如果是线
                            ' Only X and Y of each endpoint are taken, so any Z value is dropped.
                            Dim item As New J_Line(SelSet.Item(图元).StartPoint(0), SelSet.Item(图元).StartPoint(1), SelSet.Item(图元).EndPoint(0), SelSet.Item(图元).EndPoint(1))                '==========将line取出,别转换成J_内容
                            item.Layer = SelSet.Item(图元).Layer
                            ' Every imported object gets LayerID 10, so 删除 with 10 removes all of
                            ' them together.
                            item.LayerID = 10

                            找颜色(SelSet.Item(图元), item)

                            JLines.Add(item)                                                                                            '新建线段，初始化加点，图层，颜色
                        Case "AcDbPolyline"
                            Dim pts As Object = SelSet.Item(图元).Coordinates                            '多段线坐标
                            Dim the_ubound As Integer = UBound(pts)                                                        '元素个数
                            '============================================================================
                            Dim item As New J_LineS
                            ' Coordinates is a flat x,y array, so its upper bound is always odd.
                            ' For example, three vertices give six values and UBound 5, so (5-1)/2
                            ' = 2 and i runs over 0..2.
                            For i As Integer = 0 To (the_ubound - 1) / 2                                        '取坐标
                                item.Add(pts(i * 2), pts(i * 2 + 1))
                            Next
                            item.Closed = SelSet.Item(图元).Closed                        '判定是否闭合
                            找颜色(SelSet.Item(图元), item)                    '取颜色
                            ' Only the start width of segment 0 is kept as the polyline's Weight.
                            SelSet.Item(图元).GetWidth(0, Acab_PT0, Acab_PT1)
                            item.Weight = Acab_PT0
                            item.Layer = SelSet.Item(图元).Layer
                            item.LayerID = 10
                            PLines.Add(item)

                    End Select


                Next


                ' tY ends up holding the smallest X and tX the smallest Y.
                Dim tY As Single = 0, tX As Single = 0
                If JLines.Count > 0 Then
                    tY = JLines.Min(Function(pt) pt.MinPoint.X)
                    tX = JLines.Min(Function(pt) pt.MinPoint.Y)
                End If
                If PLines.Count > 0 Then
                    Dim mins As Single = PLines.Min(Function(pt) pt.MinPoint.X)
                    Dim mins2 As Single = PLines.Min(Function(pt) pt.MinPoint.Y)
                    ' When both lists have items the smaller minimum wins, otherwise the polyline
                    ' minimum alone is used. For example, a line minimum X of 120 and a polyline
                    ' minimum X of 80 give tY = 80.
                    tY = If(JLines.Count > 0, Math.Min(tY, mins), mins)
                    tX = If(JLines.Count > 0, Math.Min(tX, mins2), mins2)
                End If


                ' Old data and drawings are cleared only when something was picked, so an empty
                ' selection leaves the previous drawing in place.
                If JLines.Count > 0 Or PLines.Count > 0 Then                  '记入集合
                    FaBanForm.TreeView1.Nodes(0).Nodes.Clear()
                    FaBanForm.DataGridView1.DataSource = 筏板.Data
                    筏板.JsList.Clear()
                    筏板.CtList.Clear()
                    ' Each of these named layers must already exist in CAD.Layers, or Item fails
                    ' and the Catch below reports it.
                    CAD.Layers.Item("图1").Clear()
                    CAD.Layers.Item("筏板下皮筋").Clear()
                    CAD.Layers.Item("筏板下皮筋距离").Clear()
                    CAD.Layers.Item("筏板下皮筋锚固").Clear()
                    CAD.Layers.Item("筏板下皮筋搭接").Clear()
                    CAD.Layers.Item("筏板上皮筋").Clear()
                    CAD.Layers.Item("下皮筋").Clear()
                    CAD.Layers.Item("上皮筋").Clear()
                    CAD.Layers.Item("筏板上皮筋搭接").Clear()
                    CAD.Layers.Item("集水坑筋网").Clear()


                    ' Resets the view menu so only the original drawing is checked, then refreshes
                    ' the display through the same handler the menu uses.
                    FaBanForm.原图ToolStripMenuItem.Checked = True
                    FaBanForm.筏板边线ToolStripMenuItem.Checked = False
                    FaBanForm.下层网络ToolStripMenuItem.Checked = False
                    FaBanForm.上层网络ToolStripMenuItem.Checked = False
                    FaBanForm.下层钢筋ToolStripMenuItem.Checked = False
                    FaBanForm.上层钢筋ToolStripMenuItem.Checked = False
                    FaBanForm.集水坑ToolStripMenuItem.Checked = False
                    FaBanForm.集水坑筋网ToolStripMenuItem.Checked = False
                    FaBanForm.显示1_Click(Nothing, Nothing)
                    For i = 0 To JLines.Count - 1
                        ' Subtracting the minimums moves the smallest corner to (0,0). For
                        ' example, with minimums (80,40) the point (100,60) becomes (20,20).
                        JLines(i).Offset(-tY, -tX)
                        CAD.Layers("图1").Add(JLines(i))
                    Next

                    For i = 0 To PLines.Count - 1
                        PLines(i).Offset(-tY, -tX)
                        CAD.Layers("图1").Add(PLines(i))
                    Next


                End If


            Catch ex As Exception
                ' Any error shows its full text, and the Finally block still runs.
                MsgBox(ex.ToString)
            Finally
                ' Removes the selection set from AutoCAD so its name is free for the next pick.
                SelSet.Delete()
                FaBanForm.Panel2.Visible = False
            End Try

        End If

    End Sub

    ''' <summary>
    ''' An RGB sum of zero counts as having no own colour, so the colour of the entity's layer is
    ''' used. A truly black entity therefore also takes its layer colour. Both arguments are
    ''' late-bound: C is the AutoCAD entity and B is any object with PenColor.
    ''' </summary>
    Public Shared Sub 找颜色(ByRef C As Object, ByRef B As Object)             '找颜色===========================================================================================

        Dim 颜臣 As Object = C.TrueColor
        Dim DTK As Color

        DTK = Color.FromArgb(颜臣.Red, 颜臣.Green, 颜臣.Blue)
        Dim c_layer As Object

        If (颜臣.Red + 颜臣.Green + 颜臣.Blue) = 0 Then

            c_layer = AutoCADopen.AcadDet.Layers.Item(C.Layer).TrueColor

            DTK = Color.FromArgb(c_layer.Red, c_layer.Green, c_layer.Blue)

        End If

        B.PenColor = DTK


    End Sub


    ''' <summary>
    ''' Turns each J_Line into one X_Line and expands each other item into its LineS segments, then
    ''' merges pairs that isIntersect reports as overlapping. The surviving segments are returned in
    ''' reverse order; the input list itself is not changed.
    ''' </summary>
    Public Shared Function 边线整理(ByRef List As List(Of Object)) As List(Of X_Line)  '尾接头  X坐标（J_Line  J_LineS） 20110514





        Dim List2 As New List(Of Object)
        For e = 0 To List.Count - 1
            If TypeOf List(e) Is J_Line Then
                Dim item As J_Line = List(e)
                Dim X = New X_Line(item.SPoint, item.EPoint)
                List2.Add(X)
            Else

                ' Any item that is not a J_Line is assumed to expose a LineS collection.
                For i As Integer = 0 To List(e).LineS.Count - 1
                    List2.Add(List(e).LineS(i))
                Next
            End If
        Next

        For r = 0 To List2.Count - 1
            Dim item_L = List2(r)

            If Not item_L Is Nothing Then
                For j = r + 1 To List2.Count - 1
                    Dim item As Object = List2(j)
                    If Not item Is Nothing Then
                        ' Merging happens only when isIntersect gives 2 (collinear, overlapping). The merged result stays in slot r,
                        ' so later segments are tested against the grown line and chains of
                        ' segments fold into one.
                        If item_L.isIntersect(item) = 2 Then
                            Dim sfxS As Single = Math.Min(Math.Min(item_L.X1, item_L.X2), Math.Min(item.X1, item.X2))
                            Dim efxE As Single = Math.Max(Math.Max(item_L.X1, item_L.X2), Math.Max(item.X1, item.X2))

                            Dim sfyS As Single = Math.Min(Math.Min(item_L.Y1, item_L.Y2), Math.Min(item.Y1, item.Y2))
                            Dim efyE As Single = Math.Max(Math.Max(item_L.Y1, item_L.Y2), Math.Max(item.Y1, item.Y2))

                            ' The merged line spans the bounding box of both lines, from its
                            ' smallest X to its largest, along the diagonal that matches its slope.
                            ' For example, (0,0)-(5,0) and (3,0)-(10,0) give (0,0)-(10,0).
                            If (item_L.X2 - item_L.X1) * (item_L.Y2 - item_L.Y1) < 0 Then
                                ' Negative slope uses the opposite diagonal. For example,
                                ' (0,10)-(6,4) merged with (4,6)-(10,0) has bounds x 0..10 and y
                                ' 0..10, and the product 6*(-6) < 0 gives (0,10)-(10,0). Only
                                ' item_L's slope is tested.
                                item_L = New X_Line(sfxS, efyE, efxE, sfyS)
                            Else
                                item_L = New X_Line(sfxS, sfyS, efxE, efyE)
                            End If
                            List2(r) = item_L
                            ' Nothing marks a consumed segment; both loops skip it and the final
                            ' copy drops it.
                            List2(j) = Nothing
                        End If
                    End If
                Next
            End If
        Next

        Dim List3 As New List(Of X_Line)

        ' Walking backwards reverses the order, so [A, Nothing, C] becomes [C, A].
        For v = List2.Count - 1 To 0 Step -1
            If Not List2(v) Is Nothing Then
                List3.Add(List2(v))
            End If

        Next

        Return List3

    End Function


    ''' <summary>
    ''' Greedy chaining: it starts from the first line and repeatedly appends the remaining line
    ''' whose nearer endpoint lies closest to the current path end. The passed list is emptied as
    ''' lines are used, and an empty list fails at LineS(0).
    ''' </summary>
    Public Shared Function GetPath(ByVal LineS As List(Of X_Line)) As Drawing2D.GraphicsPath         '将所有线变成一个面
        Dim path As New Drawing2D.GraphicsPath
        Dim FPath As New List(Of PointF)
        FPath.Add(LineS(0).SPoint)
        FPath.Add(LineS(0).EPoint)
        LineS.RemoveAt(0)
        Do Until LineS.Count = 0
            Dim minX As Single = Single.MaxValue
            Dim minY As Single = Single.MaxValue
            Dim Ls = New List(Of Single())
            For L = 0 To LineS.Count - 1
                ' Each row holds the distance to the start point, the distance to the end point
                ' and the line's index, all as Single.
                Ls.Add(New Single() {Geometry.GetLength(FPath.Last, LineS(L).SPoint), Geometry.GetLength(FPath.Last, LineS(L).EPoint), L})

            Next

            minX = Ls.Min(Function(pt) pt(0))
            minY = Ls.Min(Function(pt) pt(1))

            ' On a tie the start point is preferred, so the line is appended in its own direction.
            If minX <= minY Then '如果距离差小于0，说明点1距离有优势

                Dim re = Ls.First(Function(f) f(0) = minX)
                Dim item = LineS(re(2))
                ' A zero distance means the start point already equals the path end, so only the
                ' end point is added to avoid a duplicate vertex. For example, with the path
                ' ending at (10,0) and a line (10,0)-(10,5), only (10,5) is added.
                If minX > 0 Then
                    FPath.Add(item.SPoint)
                    FPath.Add(item.EPoint)
                Else
                    FPath.Add(item.EPoint)
                End If
                LineS.RemoveAt(re(2))
            Else

                Dim re = Ls.First(Function(f) f(1) = minY)
                Dim item = LineS(re(2))
                ' Mirror case: the line is appended reversed, end point first, and the start point
                ' alone is added when the end touches the path.
                If minY > 0 Then
                    FPath.Add(item.EPoint)
                    FPath.Add(item.SPoint)
                Else
                    FPath.Add(item.SPoint)
                End If

                LineS.RemoveAt(re(2))

            End If
        Loop
        ' With two points or fewer no figure is added and an empty path is returned; AddPolygon
        ' closes the figure back to the first point.
        If FPath.Count > 2 Then path.AddPolygon(FPath.ToArray)                               '最后画
        Return path
    End Function
    
    ''' <summary>
    ''' Removes every document object whose LayerID is in m, then redraws once after all removals.
    ''' </summary>
    Public Shared Sub 删除(ByVal m() As Integer)

        For L = 0 To m.Length - 1
            Dim data = m(L)
            CAD.Document.RemoveAll(Function(Te) Te.LayerID = data)
        Next
        CAD.DrawShap()

    End Sub

#Region "钢筋处理和获取数据"

    ''' <summary>
    ''' Chooses the formula for the joint type, substitutes the bar value g.ZJ for 板厚 or H, and
    ''' evaluates it. For 搭接 a positive result is rounded down to tens (437 gives 430) and a
    ''' non-positive result gives 0.
    ''' </summary>
    Public Shared Function Llae(ByVal S As 接头类型, ByVal g As BiaoZhuSB.Gjing) As Integer        '计算接头长度=====================================================================
        Dim Str = ""
        Dim i As Integer = 0
        Select Case S
            Case 接头类型.焊接
                Str = 筏设.F1
            Case 接头类型.直螺纹
                Str = 筏设.F2
            Case 接头类型.冷挤压
                Str = 筏设.F3
        End Select

        Str = Str.Replace("板厚", g.ZJ)                                                '代换板厚
        Str = Str.Replace("H", g.ZJ)                                                '代换板厚

        Dim 公式 = ZGDI.Formula.Eval(Str)                                             '计算接头公式值
        ' Val reads only the leading numeric part, so a non-numeric result becomes 0.
        Dim value As Single = Val(公式)
        If S = 接头类型.搭接 Then
            If value > 0 Then
                Dim vv = value / 10
                Dim iv As Integer = Math.Truncate(vv)                                             '向下取整

                i = iv * 10
            End If

        Else
            ' Assigning the Single to an Integer rounds to nearest with halves to even, so 12.5
            ' gives 12 and 13.5 gives 14.
            i = value
        End If

        Return i

    End Function
    ''' <summary>
    ''' Builds an independent copy: Gjing is deep-cloned, and the endpoints, sides, colour and layer
    ''' are copied field by field.
    ''' </summary>
    Public Shared Function Copy筏筋(ByVal fj As 筏筋) As Object
        Dim g As BiaoZhuSB.Gjing
        g = 梁分析.DepthClone(fj.Gjing)           '复制目标对象
        Dim NewFj As New 筏筋(g)
        NewFj.Point1.nX = fj.Point1.X
        NewFj.Point1.nY = fj.Point1.Y

        NewFj.Point2.nX = fj.Point2.X
        NewFj.Point2.nY = fj.Point2.Y

        NewFj.Left = fj.Left
        NewFj.Right = fj.Right

        NewFj.PenColor = fj.PenColor
        NewFj.Layer = fj.Layer
        NewFj.LayerID = fj.LayerID
        ' Joints, the number label and CalculationJT are handled only when Controls holds more
        ' than two items; joints are read from index 2 onward.
        If fj.Controls.Count > 2 Then
            For c = 2 To fj.Controls.Count - 1
                If TypeOf fj.Controls(c) Is 筏接 Then
                    Dim k As 筏接 = fj.Controls(c)
                    Dim K2 As New 筏接
                    K2.X = k.X
                    K2.Type = k.Type
                    K2.Lcang = k.Lcang
                    K2.Layer = k.Layer
                    K2.LayerID = k.LayerID
                    ' Each joint is rebuilt from selected fields, deep-cloned and pointed at the
                    ' new rebar, so it no longer refers to the source rebar.
                    Dim item As 筏接 = 梁分析.DepthClone(K2)
                    item.Gjing = NewFj
                    NewFj.CopyAddJeTou(item)
                End If
            Next
            If Not fj.编号 Is Nothing Then
                NewFj.编号 = New 筏筋编号
                NewFj.编号.IDname.Text = fj.编号.IDname.Text
                NewFj.编号.Point = fj.编号.Point

            End If
            NewFj.CalculationJT()
        End If

        Return NewFj

    End Function
    ''' <summary>
    ''' Returns heading rows, each a seven-column string array, each followed by the rows of its
    ''' group, then the rows of 筏板.JsList.
    ''' </summary>
    Public Shared Function GetData() As ArrayList

        Dim Data As New ArrayList


        '下层的筋在 06、上层的在 07（生成钢筋），X 向的 Layer 为 08筏板筋X、Y 向的为 09筏板筋Y
        Dim SL = (From g In 筏板.Layers.Item("06筏板锚固X") Where g.Layer = "08筏板筋X").ToList           '集合通过下层，所有的数据
        Dim XL = (From g In 筏板.Layers.Item("06筏板锚固X") Where g.Layer = "09筏板筋Y").ToList
        Dim SH = (From g In 筏板.Layers.Item("07筏板锚固Y") Where g.Layer = "08筏板筋X").ToList
        Dim XH = (From g In 筏板.Layers.Item("07筏板锚固Y") Where g.Layer = "09筏板筋Y").ToList


        Data.Add(New String() {"下皮筋根数", "", "", "", "", "", ""})
        For j = 0 To SL.Count - 1                                                              '重下层集合获取清单数据
            Dim jjgj As 筏筋 = SL(j)
            ' Only bars whose GetLong is above 100 are listed; shorter bars are left out of the
            ' table.
            If jjgj.GetLong > 100 Then
                Data.Add(jjgj.GetRow)
            End If
        Next

        Data.Add(New String() {"下皮筋根数距离", "", "", "", "", "", ""})
        For j = 0 To XL.Count - 1                                                             '重下层集合获取清单数据
            Dim jjgj As 筏筋 = XL(j)
            If jjgj.GetLong > 100 Then
                Data.Add(jjgj.GetRow)
            End If
        Next

        Data.Add(New String() {"上皮筋根数", "", "", "", "", "", ""})
        For j = 0 To SH.Count - 1                                                            '重上层集合获取数据清单
            Dim jjgj As 筏筋 = SH(j)
            If jjgj.GetLong > 100 Then
                Data.Add(jjgj.GetRow)
            End If
        Next

        Data.Add(New String() {"上皮筋根数距离", "", "", "", "", "", ""})
        For j = 0 To XH.Count - 1                                                            '重上层集合获取数据清单
            Dim jjgj As 筏筋 = XH(j)
            If jjgj.GetLong > 100 Then
                Data.Add(jjgj.GetRow)
            End If
        Next

        ' JsList may be Nothing; each entry's GetRow yields several rows, which AddRange adds
        ' flat.
        If Not 筏板.JsList Is Nothing Then
            For d = 0 To 筏板.JsList.Count - 1
                Dim j = 筏板.JsList(d)
                Data.AddRange(j.GetRow)

            Next

        End If

        Return Data


    End Function
#End Region
End Class
