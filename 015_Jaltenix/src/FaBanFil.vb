' Models one raft slab for a CAD drawing and turns its outline, pits (JsList) and caps (layer
' ZgdiFp) into bar pieces. The outline lives as J_Line edges in layer 01, written by the GPath
' setter. 计算 lays a grid over the outline into layers 02 to 05 and trims it against the outline,
' pits and caps. 生成钢筋 then groups those pieces into labelled 筏筋 objects in layers 06 and 07.
' Cutting works apart from this, on each pit's Wang_X and Wang_Y bar lists: it builds, merges,
' slope-cuts, prunes, extends and anchors them. The Data list, read by position, supplies Name,
' Height, Lae and the four Tagging texts that Spa and ZJ parse.
Imports CadApplication
Imports CadApplication.CADDraw
Imports System.Drawing.Drawing2D
Imports MappingCAD
Imports ZGDI

' 筏板文件
''' <summary>
''' Holds one raft: its outline edges, bar grids, pits and caps, each kept in a named layer. Only
''' _GPath is left out of serialization, and 计算 rebuilds it from the outline edge layer.
''' </summary>
<Serializable> _
Public Class FaBanFil

#Region "数据类"

    ''' <summary>
    ''' 图层
    ''' </summary>
    ''' <remarks></remarks>
    Public Layers As New CADDraw.Layers

    ''' <summary>
    ''' 静态数据栏
    ''' </summary>
    ''' <remarks></remarks>
    Public Data As New List(Of S_Value)

    ''' <summary>
    ''' 井壳列表
    ''' </summary>
    ''' <remarks></remarks>
    Public JsList As New List(Of FaKenFil)

    ''' <summary>
    ''' 掺台列表
    ''' </summary>
    ''' <remarks></remarks>
    Public CtList As New List(Of ChenTaiFile)

#End Region

    ''' <summary>
    ''' 显示井壳
    ''' </summary>
    ''' <remarks></remarks>
    Public ShowJK As Boolean = True

    ''' <summary>
    ''' 筏板类型
    ''' </summary>
    ''' <remarks></remarks>
    Public FaBaiType As New FaBaiType

#Region "筏板属性"

    ''' <summary>
    ''' Every other method finds these layers by their exact key strings, so renaming a key here
    ''' breaks each of those lookups.
    ''' </summary>
    Public Sub New()
        Layers.Add("01筏板多段线", New Layer)
        Layers.Add("02筏板外边土方", New Layer)
        Layers.Add("03筏板内边土方", New Layer)
        Layers.Add("04筏板X钢筋", New Layer)
        Layers.Add("05筏板Y钢筋", New Layer)
        Layers.Add("06筏板锚固X", New Layer)
        Layers.Add("07筏板锚固Y", New Layer)
        Layers.Add("08井壳", New Layer)
        Layers.Add("09掺台", New Layer)
        Layers.Add("ZgdiFp", New Layer)

        ' Only layer 08 gets IsDelete turned off. It is the layer that LondKen refills from
        ' JsList.
        Layers("08井壳").IsDelete = False

        ' Data is read by position. Name reads Data(0), Height reads Data(1), Lae reads Data(2),
        ' and Tagging cases 0 to 3 read Data(3) to Data(6). Inserting or reordering entries here
        ' shifts what every one of those members returns. The "All" entry holds a reference to
        ' this raft itself.
        Data.Add(New S_Value("编号", "1"))
        Data.Add(New S_Value("层高", 800))
        Data.Add(New S_Value("筏板底筋X向", "14@200"))
        Data.Add(New S_Value("筏板顶筋X向", "@@@@"))
        Data.Add(New S_Value("筏板底筋Y向", "@@@@"))
        Data.Add(New S_Value("筏板顶筋Y向", "@@@@"))
        Data.Add(New S_Value("顶标高/m", "@@@@"))
        Data.Add(New S_Value("All", Me))
    End Sub

    ''' <summary>
    ''' Replaces Tag2 on each outline edge in layer 01 with ZGDI.ZGDI.Copy(FaBaiType), the same call
    ''' the GPath setter uses on new edges. Edges that already exist therefore pick up a changed
    ''' FaBaiType. Each item is cast to J_Line. With an empty layer 01 nothing happens.
    ''' </summary>
    Public Sub setFaBaiType()
        If Layers("01筏板多段线").Count > 0 Then
            For i As Integer = 0 To Layers("01筏板多段线").Count - 1
                CType(Layers("01筏板多段线")(i), J_Line).Tag2 = ZGDI.ZGDI.Copy(FaBaiType)
            Next
        End If
    End Sub

    ''' <summary>
    ''' 双筋属性（1上2下）
    ''' </summary>
    ''' <param name="i"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public ReadOnly Property Lae(ByVal i As Integer) As Integer
        Get
            ' Data(2) is read whatever i is; i only picks which ZJ multiplies. Val takes the
            ' leading number, so the default "14@200" gives 14, and with no "|" or "￠" Lae(0) =
            ' 14. If the text held "|", Val read it as 35 and ZJ(i) returned 14, then l = 490,
            ' since the Single product is stored back into an Integer. 计算2, 计算4, 计算5 and 加锚固2 use
            ' Lae(0) for X bars and Lae(1) for Y bars.
            Dim l As Integer, b As String
            b = CStr(Data(2).Value)
            l = Val(b)

            If InStr(b, "|") > 0 Or InStr(b, "￠") > 0 Then
                l *= ZJ(i)
            End If
            Return l
        End Get
    End Property

    ''' <summary>
    ''' Parses Tagging(i) through SHandle. Lae uses the result as a multiplier when the Data(2) text
    ''' holds "|" or "￠".
    ''' </summary>
    Public ReadOnly Property ZJ(ByVal i As Integer) As Single
        Get
            Return ZGDI.SHandle.GetZj(Tagging(i))
        End Get
    End Property

    ''' <summary>
    ''' Spacing parsed from Tagging(i). 计算 stops unless Spa(0) to Spa(3) are all at least 50, then
    ''' uses them as grid steps. Cutting passes Spa(0) and Spa(1) to GetWang, and 去除无用 uses them as
    ''' the M tolerance between neighbouring bars.
    ''' </summary>
    Public ReadOnly Property Spa(ByVal i As Integer) As Integer
        Get
            Return ZGDI.SHandle.GetSpa(Tagging(i))
        End Get
    End Property

    Public ReadOnly Property Tagging(ByVal i As Integer) As String
        Get
            ' Index i reads Data(i + 3), so Tagging(0) is the entry after the one Lae reads. Any i
            ' outside 0 to 3 returns an empty string.
            Dim s As String = ""
            Select Case i
                Case 0 : s = Data(3).Value
                Case 1 : s = Data(4).Value
                Case 2 : s = Data(5).Value
                Case 3 : s = Data(6).Value
            End Select
            Return s
        End Get
    End Property

#End Region

    ''' <summary>
    ''' 生成井壳
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LondKen()
        ' Clearing first means repeated calls never stack duplicates. Each pit adds two boxes,
        ' WellBox1 then WellBox2, in JsList order.
        Layers("08井壳").Clear()

        For i As Integer = 0 To JsList.Count - 1
            Layers("08井壳").Add(JsList(i).WellBox1)
            Layers("08井壳").Add(JsList(i).WellBox2)
        Next
    End Sub
    ''' <summary>
    ''' Name is Data(0) read as a String. The constructor stores "1" there.
    ''' </summary>
    Public Property Name As String
        Get
            Return Data(0).Value
        End Get
        Set(ByVal value As String)
            Data(0).Value = value
        End Set
    End Property

    ''' <summary>
    ''' 加锚固3 clips leg tops against this Height. 加锚固4 and 斜面切割 combine it with pit heights, so
    ''' changing it moves every anchor computed by Cutting. The default is 800.
    ''' </summary>
    Public Property Height As Integer
        Get
            Return Data(1).Value
        End Get
        Set(ByVal value As Integer)
            Data(1).Value = value
        End Set
    End Property

    ''' <summary>
    ''' Because this field is not serialized, a deserialized raft has no path. 计算1 (through GPath)
    ''' and PointS read the path, so it must be rebuilt before either is used.
    ''' </summary>
    <NonSerialized> _
    Public _GPath As GraphicsPath

    ''' <summary>
    ''' Assigning a path throws away all derived geometry. Layers 02 to 07 are cleared, the form's
    ''' 原图 item is unchecked and 显示1_Click is run, and layer 01 is rebuilt from the new points.
    ''' </summary>
    Public Property GPath As GraphicsPath
        Get
            Return _GPath
        End Get
        Set(ByVal value As GraphicsPath)
            _GPath = value

            Layers("06筏板锚固X").Clear()
            Layers("07筏板锚固Y").Clear()
            Layers("02筏板外边土方").Clear()
            Layers("04筏板X钢筋").Clear()
            Layers("03筏板内边土方").Clear()
            Layers("05筏板Y钢筋").Clear()

            JiChu.FaBanForm.原图ToolStripMenuItem.Checked = False
            JiChu.FaBanForm.显示1_Click(Nothing, Nothing)

            Layers("01筏板多段线").Clear()

            Dim l As New List(Of J_Line)

            ' A path with fewer than three points cannot enclose an area. _GPath is then reset to
            ' Nothing, and the AddRange below receives an empty list, leaving layer 01 empty.
            Dim pts As PointF() = _GPath.PathPoints
            If pts.Length < 3 Then
                _GPath = Nothing
            Else

                ' n points give n − 1 consecutive edges here plus the closing edge built below. A
                ' four-corner rectangle therefore yields four edges.
                For i As Integer = 0 To pts.Length - 2
                    Dim line As New J_Line(pts(i), pts(i + 1))
                    ' Tag1 links the edge back to this raft. Tag2 gets its own result of the Copy
                    ' call, which setFaBaiType can later refresh. LayerID 11 and the red pen match
                    ' the closing edge below.
                    line.Tag1 = Me
                    line.Tag2 = ZGDI.ZGDI.Copy(FaBaiType)
                    line.Layer = "01筏板多段线"
                    line.LayerID = 11
                    line.PenColor = Color.Red
                    l.Add(line)
                Next

                Dim v As New J_Line(pts(pts.Length - 1), pts(0))
                v.Tag1 = Me
                v.Tag2 = ZGDI.ZGDI.Copy(FaBaiType)
                v.Layer = "01筏板多段线"
                v.LayerID = 11
                v.PenColor = Color.Red
                l.Add(v)

            End If

            Layers("01筏板多段线").AddRange(l)
        End Set
    End Property

    ''' <summary>
    ''' 获取筏板点
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PointS(Optional ByVal z As Single = 1) As PointF()
        Get

            ' z scales the points in place. With z = 0.5, a point (2000, 1000) is returned as
            ' (1000, 500). When z = 1 the loop is skipped and the points come back unchanged.
            Dim pts As PointF() = _GPath.PathPoints

            If z <> 1 Then
                For i = 0 To pts.Count - 1
                    pts(i).X *= z
                    pts(i).Y *= z
                Next
            End If

            Return pts

        End Get
    End Property

    ''' <summary>
    ''' 绘制筏板
    ''' </summary>
    ''' <param name="g"></param>
    ''' <param name="zoom"></param>
    ''' <remarks></remarks>
    Public Sub Draw(ByVal g As Graphics, ByVal zoom As Single)

        ' Only pits are drawn here. Each one receives the Show flag of layer 08 and ShowJK, so
        ' either switch can hide its boxes.
        For i As Integer = 0 To JsList.Count - 1
            JsList(i).Draw(g, zoom, Layers("08井壳").Show, ShowJK)
        Next

    End Sub

    ''' <summary>
    ''' Order matters. _GPath is rebuilt first because 计算1 tests midpoints against GPath. The first
    ''' pair of layers (02, 03) is laid with Spa(0) and Spa(1), then trimmed by pits and then by
    ''' caps. The second pair (04, 05) follows with Spa(2) and Spa(3). Layers 02 to 07 are cleared
    ''' first, so a second run lays the grids afresh.
    ''' </summary>
    Public Sub 计算()

        ' With an empty outline layer, 计算 returns at once and leaves every existing grid layer as
        ' it was.
        If Layers("01筏板多段线").Count > 0 Then

            Layers("06筏板锚固X").Clear()
            Layers("07筏板锚固Y").Clear()
            Layers("02筏板外边土方").Clear()
            Layers("03筏板内边土方").Clear()
            Layers("04筏板X钢筋").Clear()
            Layers("05筏板Y钢筋").Clear()

            Dim lst As New List(Of X_Line)
            For i = 0 To Layers("01筏板多段线").Count - 1
                lst.Add(CType(Layers("01筏板多段线")(i), J_Line).Line)
            Next
            _GPath = JiChu.GetPath(lst)
            ' This check runs after layers 02 to 07 were cleared and _GPath was rebuilt. If it
            ' fails, for example Spa(2) = 40, the message box shows, those layers stay empty and
            ' the new path stays in place.
            If Spa(0) < 50 Or Spa(1) < 50 Or Spa(2) < 50 Or Spa(3) < 50 Then
                MsgBox("间距应该大于50!", , "筏板")
                Exit Sub
            End If
            计算1(Layers("02筏板外边土方"), Layers("03筏板内边土方"), Spa(0), Spa(1))
            计算2()
            计算4()
            计算1(Layers("04筏板X钢筋"), Layers("05筏板Y钢筋"), Spa(2), Spa(3))
            计算3()
            计算5()
        End If
    End Sub

    Public Sub 计算1(ByRef Lxs As Layer, ByRef Lys As Layer, ByVal Xj As Integer, ByVal Yj As Integer)

        ' The grid covers the bounding box of the outline edges. Vertical lines stepped by Yj go
        ' into Lys and horizontal lines stepped by Xj go into Lxs, each starting 100 in from the
        ' box's low edge. For X = 0, Mx = 1000 and Yj = 200, the verticals sit at 100, 300, 500,
        ' 700 and 900.
        Dim X As Single = Layers("01筏板多段线").Min(Function(pt) CType(pt, J_Line).MinPoint.X)
        Dim y As Single = Layers("01筏板多段线").Min(Function(pt) CType(pt, J_Line).MinPoint.Y)
        Dim Mx As Single = Layers("01筏板多段线").Max(Function(pt) CType(pt, J_Line).MaxPoint.X)
        Dim My As Single = Layers("01筏板多段线").Max(Function(pt) CType(pt, J_Line).MaxPoint.Y)

        '剪裁外边
        For i As Single = X + 100 To Mx Step Yj
            Lys.Add(New J_Line(i, y, i, My))
        Next
        For i As Single = y + 100 To My Step Xj
            Lxs.Add(New J_Line(X, i, Mx, i))
        Next

        '剪裁内部
        For i As Integer = 0 To Layers("01筏板多段线").Count - 1
            ' For each outline edge, every grid line that crosses it (isIntersect = 1) is split at
            ' the crossing point p. The line keeps the part from p on and takes the edge as Tag1.
            ' The part before p becomes s, which inherits the old Tag1 and takes the edge as Tag2.
            ' So each piece records what bounds its two ends, and Nothing marks the grid box. The
            ' loop bound is fixed when the inner For starts, so pieces added here are not cut by
            ' the same edge again, but later edges do cut them.
            For n As Integer = 0 To Lxs.Count - 1
                Dim l As J_Line = Lxs(n)
                If l.isIntersect(Layers("01筏板多段线")(i)) = 1 Then
                    Dim p As PointF = l.IntersectPt(Layers("01筏板多段线")(i))
                    Dim s As New J_Line(l.SPoint, p)
                    s.Tag1 = l.Tag1
                    l.SPoint = p

                    ' The kept part's start moves 50 along X (Y1 for vertical lines) away from the
                    ' crossing. The split-off part must be over 100 long before its end is pulled
                    ' back by 50. A 120-long piece is kept as 70, while a 90-long piece is
                    ' dropped.
                    l.X1 += 50

                    l.Tag1 = Layers("01筏板多段线")(i)
                    If s.Length > 100 Then
                        s.X2 -= 50
                        s.Tag2 = Layers("01筏板多段线")(i)
                        Lxs.Add(s)
                    End If
                End If
            Next
        Next
        For i As Integer = 0 To Layers("01筏板多段线").Count - 1
            For n As Integer = 0 To Lys.Count - 1
                Dim l As J_Line = Lys(n)
                If l.isIntersect(Layers("01筏板多段线")(i)) = 1 Then
                    Dim p As PointF = l.IntersectPt(Layers("01筏板多段线")(i))
                    Dim s As New J_Line(l.SPoint, p)
                    s.Tag1 = l.Tag1
                    l.SPoint = p
                    l.Y1 += 50
                    l.Tag1 = Layers("01筏板多段线")(i)

                    If s.Length > 100 Then
                        s.Y2 -= 50
                        s.Tag2 = Layers("01筏板多段线")(i)
                        Lys.Add(s)
                    End If
                End If
            Next
        Next

        'Gpath 吃线
        For i As Integer = Lxs.Count - 1 To 0 Step -1
            ' The loop runs backwards so RemoveAt does not skip items. A piece survives only if
            ' its midpoint lies inside the outline path, which drops the stubs between the
            ' bounding box and the outline.
            If Not GPath.IsVisible(CType(Lxs(i), J_Line).Middle) Then Lxs.RemoveAt(i)
        Next
        For i As Integer = Lys.Count - 1 To 0 Step -1
            If Not GPath.IsVisible(CType(Lys(i), J_Line).Middle) Then Lys.RemoveAt(i)
        Next

    End Sub

    ''' <summary>
    ''' Cuts layers 02 and 03 at each pit that has a WellBox2. Pieces whose midpoint falls inside
    ''' the pit's Region(5) are removed, and the ends that now meet a pit are then extended by Lae.
    ''' Unlike 计算1, the cut ends here get no 50 offset.
    ''' </summary>
    Public Sub 计算2()

        For n As Integer = 0 To JsList.Count - 1
            If Not JsList(n).WellBox2 Is Nothing Then
                ' Region(5) decides which pieces are removed, while the WellBox2 edges decide
                ' where pieces are split. GP is disposed once both layers have been filtered for
                ' this pit.
                Dim GP As GraphicsPath = JsList(n).Region(5)
                Dim lst As List(Of X_Line) = JsList(n).WellBox2.LineS
                For i As Integer = 0 To lst.Count - 1
                    For k As Integer = 0 To Layers("02筏板外边土方").Count - 1
                        Dim l As J_Line = Layers("02筏板外边土方")(k)
                        ' Same split rule as in 计算1: the remaining part takes the pit as Tag1, and
                        ' a split-off part over 100 long takes the pit as Tag2. These tags are
                        ' what the extension loop below looks for.
                        If l.isIntersect(lst(i)) = 1 Then
                            Dim p As PointF = l.IntersectPt(lst(i))
                            Dim s As New J_Line(l.SPoint, p)
                            s.Tag1 = l.Tag1
                            l.SPoint = p
                            l.Tag1 = JsList(n)
                            If s.Length > 100 Then
                                s.Tag2 = JsList(n)
                                Layers("02筏板外边土方").Add(s)
                            End If
                        End If
                    Next

                    For k As Integer = 0 To Layers("03筏板内边土方").Count - 1
                        Dim l As J_Line = Layers("03筏板内边土方")(k)
                        If l.isIntersect(lst(i)) = 1 Then
                            Dim p As PointF = l.IntersectPt(lst(i))
                            Dim s As New J_Line(l.SPoint, p)
                            s.Tag1 = l.Tag1
                            l.SPoint = p
                            l.Tag1 = JsList(n)
                            If s.Length > 100 Then
                                s.Tag2 = JsList(n)
                                Layers("03筏板内边土方").Add(s)
                            End If
                        End If
                    Next
                Next

                ' The loop runs backwards so removals do not skip items. A piece whose midpoint
                ' lies inside the pit region is gone, and the pieces on either side stay.
                For i As Integer = Layers("02筏板外边土方").Count - 1 To 0 Step -1
                    If GP.IsVisible(CType(Layers("02筏板外边土方")(i), J_Line).Middle) Then Layers("02筏板外边土方").RemoveAt(i)
                Next
                For i As Integer = Layers("03筏板内边土方").Count - 1 To 0 Step -1
                    If GP.IsVisible(CType(Layers("03筏板内边土方")(i), J_Line).Middle) Then Layers("03筏板内边土方").RemoveAt(i)
                Next
                GP.Dispose()

            End If

        Next

        ' An end tagged with a pit is pushed into the pit by Lae: Tag1 pulls X1 back and Tag2
        ' pushes X2 on. With the default text Lae(0) = 14, so a piece from 1000 to 3000 with a pit
        ' as Tag2 ends at 3014. Layer 03 does the same along Y with Lae(1).
        Dim a As Integer = Lae(0)

        '延筋X向移动
        For i As Integer = Layers("02筏板外边土方").Count - 1 To 0 Step -1
            If TypeOf CType(Layers("02筏板外边土方")(i), J_Line).Tag1 Is FaKenFil Then
                CType(Layers("02筏板外边土方")(i), J_Line).X1 -= a
            End If
            If TypeOf CType(Layers("02筏板外边土方")(i), J_Line).Tag2 Is FaKenFil Then
                CType(Layers("02筏板外边土方")(i), J_Line).X2 += a
            End If
        Next
        a = Lae(1)
        '延筋Y向移动
        For i As Integer = Layers("03筏板内边土方").Count - 1 To 0 Step -1
            If TypeOf CType(Layers("03筏板内边土方")(i), J_Line).Tag1 Is FaKenFil Then
                CType(Layers("03筏板内边土方")(i), J_Line).Y1 -= a
            End If
            If TypeOf CType(Layers("03筏板内边土方")(i), J_Line).Tag2 Is FaKenFil Then
                CType(Layers("03筏板内边土方")(i), J_Line).Y2 += a
            End If
        Next
    End Sub

    ''' <summary>
    ''' Does for layers 04 and 05 what 计算2 does for 02 and 03. The difference is that the cutting
    ''' outline is the closed polygon of FindPy(50) points, used both for splitting and for the
    ''' midpoint test. No Lae extension follows.
    ''' </summary>
    Public Sub 计算3()

        For n As Integer = 0 To JsList.Count - 1
            If Not JsList(n).WellBox2 Is Nothing Then
                Dim GP As New Drawing2D.GraphicsPath
                Dim ls As List(Of PointF) = JsList(n).FindPy(50)
                Dim lst As New List(Of J_Line)
                For i As Integer = 0 To ls.Count - 2
                    Dim p As PointF = ls(i)
                    Dim p1 As PointF = ls(i + 1)
                    lst.Add(New J_Line(p.X, p.Y, p1.X, p1.Y))
                    GP.AddLine(p.X, p.Y, p1.X, p1.Y)
                Next
                ' The closing segment joins the first point to the last, so the GraphicsPath and
                ' the split edges describe the same closed polygon.
                Dim p2 As PointF = ls(0)
                Dim p3 As PointF = ls.Last
                lst.Add(New J_Line(p2.X, p2.Y, p3.X, p3.Y))
                GP.AddLine(p2.X, p2.Y, p3.X, p3.Y)

                For i As Integer = 0 To lst.Count - 1
                    For k As Integer = 0 To Layers("04筏板X钢筋").Count - 1
                        Dim l As J_Line = Layers("04筏板X钢筋")(k)
                        If l.isIntersect(lst(i)) = 1 Then
                            Dim p As PointF = l.IntersectPt(lst(i))
                            Dim s As New J_Line(l.SPoint, p)
                            s.Tag1 = l.Tag1
                            l.SPoint = p
                            l.Tag1 = JsList(n)
                            If s.Length > 100 Then
                                s.Tag2 = JsList(n)
                                Layers("04筏板X钢筋").Add(s)
                            End If
                        End If
                    Next

                    For k As Integer = 0 To Layers("05筏板Y钢筋").Count - 1
                        Dim l As J_Line = Layers("05筏板Y钢筋")(k)
                        If l.isIntersect(lst(i)) = 1 Then
                            Dim p As PointF = l.IntersectPt(lst(i))
                            Dim s As New J_Line(l.SPoint, p)
                            s.Tag1 = l.Tag1
                            l.SPoint = p
                            l.Tag1 = JsList(n)
                            If s.Length > 100 Then
                                s.Tag2 = JsList(n)
                                Layers("05筏板Y钢筋").Add(s)
                            End If
                        End If
                    Next
                Next

                For i As Integer = Layers("04筏板X钢筋").Count - 1 To 0 Step -1
                    If GP.IsVisible(CType(Layers("04筏板X钢筋")(i), J_Line).Middle) Then Layers("04筏板X钢筋").RemoveAt(i)
                Next
                For i As Integer = Layers("05筏板Y钢筋").Count - 1 To 0 Step -1
                    If GP.IsVisible(CType(Layers("05筏板Y钢筋")(i), J_Line).Middle) Then Layers("05筏板Y钢筋").RemoveAt(i)
                Next
                GP.Dispose()

            End If

        Next
    End Sub

    ''' <summary>
    ''' Caps come from layer ZgdiFp, and each item is cast to ChenTai. A cap whose Fu.isDTon is set
    ''' is skipped for layers 02 and 03. The split loops treat LineS as four sides, index 0 to 3.
    ''' Because this runs after 计算2, a piece already extended into a pit can still be split here,
    ''' and its tag then changes to the cap.
    ''' </summary>
    Public Sub 计算4()
        For i As Integer = 0 To Layers("ZgdiFp").Count - 1
            Dim c As ChenTai = Layers("ZgdiFp")(i)
            If Not c.Fu.isDTon Then
                Dim l As X_Line() = c.LineS
                For n = 0 To 3
                    For k As Integer = 0 To Layers("02筏板外边土方").Count - 1
                        Dim p As J_Line = Layers("02筏板外边土方")(k)
                        If p.isIntersect(l(n)) = 1 Then
                            Dim ip As PointF = p.IntersectPt(l(n))
                            Dim s As New J_Line(p.SPoint, ip)
                            s.Tag1 = p.Tag1
                            p.SPoint = ip
                            p.Tag1 = c
                            If s.Length > 100 Then
                                s.Tag2 = c
                                Layers("02筏板外边土方").Add(s)
                            End If
                        End If
                    Next
                    For k As Integer = 0 To Layers("03筏板内边土方").Count - 1
                        Dim p As J_Line = Layers("03筏板内边土方")(k)
                        If p.isIntersect(l(n)) = 1 Then
                            Dim ip As PointF = p.IntersectPt(l(n))
                            Dim s As New J_Line(p.SPoint, ip)
                            s.Tag1 = p.Tag1
                            p.SPoint = ip
                            p.Tag1 = c
                            If s.Length > 100 Then
                                s.Tag2 = c
                                Layers("03筏板内边土方").Add(s)
                            End If
                        End If
                    Next
                Next

                '钢筋Extend范围内
                For k As Integer = Layers("02筏板外边土方").Count - 1 To 0 Step -1
                    ' Here the midpoint test uses the cap's Box rectangle rather than a path. A
                    ' piece lying inside the cap is removed.
                    If c.Box.Contains(CType(Layers("02筏板外边土方")(k), J_Line).Middle) Then Layers("02筏板外边土方").RemoveAt(k)
                Next
                For k As Integer = Layers("03筏板内边土方").Count - 1 To 0 Step -1
                    If c.Box.Contains(CType(Layers("03筏板内边土方")(k), J_Line).Middle) Then Layers("03筏板内边土方").RemoveAt(k)
                Next

            End If
        Next

        ' The extension runs once, after all caps, and touches only ends tagged ChenTai. Ends that
        ' 计算2 tagged with a pit, and already extended, are not moved again.
        Dim a As Integer = Lae(0)
        '延筋X向移动
        For i As Integer = Layers("02筏板外边土方").Count - 1 To 0 Step -1
            If TypeOf CType(Layers("02筏板外边土方")(i), J_Line).Tag1 Is ChenTai Then
                CType(Layers("02筏板外边土方")(i), J_Line).X1 -= a
            End If
            If TypeOf CType(Layers("02筏板外边土方")(i), J_Line).Tag2 Is ChenTai Then
                CType(Layers("02筏板外边土方")(i), J_Line).X2 += a
            End If
        Next
        a = Lae(1)
        '延筋Y向移动
        For i As Integer = Layers("03筏板内边土方").Count - 1 To 0 Step -1
            If TypeOf CType(Layers("03筏板内边土方")(i), J_Line).Tag1 Is ChenTai Then
                CType(Layers("03筏板内边土方")(i), J_Line).Y1 -= a
            End If
            If TypeOf CType(Layers("03筏板内边土方")(i), J_Line).Tag2 Is ChenTai Then
                CType(Layers("03筏板内边土方")(i), J_Line).Y2 += a
            End If
        Next

    End Sub

    ''' <summary>
    ''' The same as 计算4 but for layers 04 and 05, gated by Fu.isSTon instead of isDTon. Unlike 计算3
    ''' for pits, it also extends the cap-tagged ends by Lae(0) and Lae(1).
    ''' </summary>
    Public Sub 计算5()
        For i As Integer = 0 To Layers("ZgdiFp").Count - 1
            Dim c As ChenTai = Layers("ZgdiFp")(i)
            If Not c.Fu.isSTon Then
                Dim l As X_Line() = c.LineS
                For n = 0 To 3
                    For k As Integer = 0 To Layers("04筏板X钢筋").Count - 1
                        Dim p As J_Line = Layers("04筏板X钢筋")(k)
                        If p.isIntersect(l(n)) = 1 Then
                            Dim ip As PointF = p.IntersectPt(l(n))
                            Dim s As New J_Line(p.SPoint, ip)
                            s.Tag1 = p.Tag1
                            p.SPoint = ip
                            p.Tag1 = c
                            If s.Length > 100 Then
                                s.Tag2 = c
                                Layers("04筏板X钢筋").Add(s)
                            End If
                        End If
                    Next
                    For k As Integer = 0 To Layers("05筏板Y钢筋").Count - 1
                        Dim p As J_Line = Layers("05筏板Y钢筋")(k)
                        If p.isIntersect(l(n)) = 1 Then
                            Dim ip As PointF = p.IntersectPt(l(n))
                            Dim s As New J_Line(p.SPoint, ip)
                            s.Tag1 = p.Tag1
                            p.SPoint = ip
                            p.Tag1 = c
                            If s.Length > 100 Then
                                s.Tag2 = c
                                Layers("05筏板Y钢筋").Add(s)
                            End If
                        End If
                    Next
                Next

                '钢筋Extend范围内
                For k As Integer = Layers("04筏板X钢筋").Count - 1 To 0 Step -1
                    If c.Box.Contains(CType(Layers("04筏板X钢筋")(k), J_Line).Middle) Then Layers("04筏板X钢筋").RemoveAt(k)
                Next
                For k As Integer = Layers("05筏板Y钢筋").Count - 1 To 0 Step -1
                    If c.Box.Contains(CType(Layers("05筏板Y钢筋")(k), J_Line).Middle) Then Layers("05筏板Y钢筋").RemoveAt(k)
                Next

            End If
        Next

        Dim a As Integer = Lae(0)
        '延筋X向移动
        For i As Integer = Layers("04筏板X钢筋").Count - 1 To 0 Step -1
            If TypeOf CType(Layers("04筏板X钢筋")(i), J_Line).Tag1 Is ChenTai Then
                CType(Layers("04筏板X钢筋")(i), J_Line).X1 -= a
            End If
            If TypeOf CType(Layers("04筏板X钢筋")(i), J_Line).Tag2 Is ChenTai Then
                CType(Layers("04筏板X钢筋")(i), J_Line).X2 += a
            End If
        Next
        a = Lae(1)
        '延筋Y向移动
        For i As Integer = Layers("05筏板Y钢筋").Count - 1 To 0 Step -1
            If TypeOf CType(Layers("05筏板Y钢筋")(i), J_Line).Tag1 Is ChenTai Then
                CType(Layers("05筏板Y钢筋")(i), J_Line).Y1 -= a
            End If
            If TypeOf CType(Layers("05筏板Y钢筋")(i), J_Line).Tag2 Is ChenTai Then
                CType(Layers("05筏板Y钢筋")(i), J_Line).Y2 += a
            End If
        Next

    End Sub

    ''' <summary>
    ''' 检测Line是否合格
    ''' </summary>
    ''' <param name="Ken"></param>
    ''' <remarks></remarks>
    Public Sub CheckLine(ByVal Ken As WellBox)
        ' Snaps the box Ken onto nearby sides of the other pits, within 150. Entries whose
        ' WellBox1 or WellBox2 equals Ken are skipped. Pits are visited in JsList order, so a
        ' later pit can override an earlier snap, and each test sees the values already snapped.
        For i As Integer = 0 To JsList.Count - 1
            If Not Ken.Equals(JsList(i).WellBox1) And Not Ken.Equals(JsList(i).WellBox2) Then
                ' At Z = 0 the snap is a plain 2D one: a coordinate within 150 of the same
                ' coordinate on the other WellBox2 takes that value. For example, Ken.X1 = 1020
                ' against .X1 = 1100 differs by 80, so Ken.X1 becomes 1100.
                If Ken.Z = 0 Then
                    With JsList(i).WellBox2
                        If Math.Abs(.X1 - Ken.X1) < 150 Then Ken.X1 = .X1
                        If Math.Abs(.X2 - Ken.X2) < 150 Then Ken.X2 = .X2
                        If Math.Abs(.Y1 - Ken.Y1) < 150 Then Ken.Y1 = .Y1
                        If Math.Abs(.Y2 - Ken.Y2) < 150 Then Ken.Y2 = .Y2
                    End With

                Else

                    ' At a Z at or above the other pit's WellBox1.Z, each corner is tested against
                    ' one EPlane. When the corner is within 150 of it, the matching box side is
                    ' intersected with that plane and the hit's X or Y replaces the coordinate.
                    ' When the plane returns no hit, the coordinate is left as it was.
                    If Ken.Z >= JsList(i).WellBox1.Z Then

                        If JsList(i).EPlane(0).Length(New Point3(Ken.X1, Ken.Y1, Ken.Z)) < 150 Then '000
                            Dim pt As Point3? = JsList(i).EPlane(0).InPoint(New Line3(New Point3(Ken.X1, Ken.Y1, Ken.Z), New Point3(Ken.X2, Ken.Y1, Ken.Z)))
                            If pt.HasValue Then Ken.X1 = pt.Value.X
                        End If

                        If JsList(i).EPlane(1).Length(New Point3(Ken.X1, Ken.Y2, Ken.Z)) < 150 Then '100
                            Dim pt As Point3? = JsList(i).EPlane(1).InPoint(New Line3(New Point3(Ken.X1, Ken.Y2, Ken.Z), New Point3(Ken.X1, Ken.Y1, Ken.Z)))
                            If pt.HasValue Then Ken.Y2 = pt.Value.Y
                        End If

                        If JsList(i).EPlane(2).Length(New Point3(Ken.X2, Ken.Y2, Ken.Z)) < 150 Then '110
                            Dim pt As Point3? = JsList(i).EPlane(2).InPoint(New Line3(New Point3(Ken.X1, Ken.Y2, Ken.Z), New Point3(Ken.X2, Ken.Y2, Ken.Z)))
                            If pt.HasValue Then Ken.X2 = pt.Value.X
                        End If

                        If JsList(i).EPlane(3).Length(New Point3(Ken.X2, Ken.Y1, Ken.Z)) < 150 Then '010
                            Dim pt As Point3? = JsList(i).EPlane(3).InPoint(New Line3(New Point3(Ken.X2, Ken.Y1, Ken.Z), New Point3(Ken.X2, Ken.Y2, Ken.Z)))
                            If pt.HasValue Then Ken.Y1 = pt.Value.Y
                        End If

                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' 切割井壳
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Cutting()
        ' The order matters. Bars are built per pit with Spa(0) and Spa(1), merged across touching
        ' pits, slope-cut, pruned, extended by Lae in 加锚固2, and only then clipped and anchored in
        ' 加锚固. The height clip in 加锚固3 therefore acts on legs that are already extended.
        For i As Integer = 0 To JsList.Count - 1
            JsList(i).GetWang(Spa(0), Spa(1))
        Next

        合并相连()

        斜面切割()

        去除无用()
        加锚固2()
        加锚固()

    End Sub

    ''' <summary>
    ''' 加锚固
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub 加锚固()
        ' Every X and Y bar of every pit first goes through the height clip of 加锚固3. It is then
        ' tried against each pit in JsList, its own included. 加锚固4 ignores an end whose Ltp or Rtp
        ' is already non-zero, so the first anchor found for an end is the one kept.
        For i As Integer = 0 To JsList.Count - 1
            Dim F As FaKenFil = JsList(i)

            '筏板的X方向
            For n As Integer = 0 To F.Wang_X.Count - 1
                Dim k As KenCyvatix = F.Wang_X(n)

                加锚固3(k)

                '搜索相邻的筏板
                For j As Integer = 0 To JsList.Count - 1
                    加锚固4(k, JsList(j))
                Next

            Next

            For n As Integer = 0 To F.Wang_Y.Count - 1
                Dim k As KenCyvatix = F.Wang_Y(n)

                加锚固3(k)

                '搜索相邻的筏板
                For j As Integer = 0 To JsList.Count - 1
                    加锚固4(k, JsList(j))
                Next

            Next
        Next

    End Sub

    ''' <summary>
    ''' 加锚固2
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub 加锚固2()
        ' Lengthens both ends of each bar by Lae: a for X bars, b for Y bars. A sloped start leg
        ' (A1 < A2) grows along its own slope. With A1 = 0, A2 = 1000, Z1 = 1000, Z2 = 0 and a =
        ' 14, tn is 45°, so A1 becomes about −9.9 and Z1 about 1009.9. Otherwise the leg top just
        ' rises by a.
        Dim a As Integer = Lae(0)
        Dim b As Integer = Lae(1)
        For i As Integer = 0 To JsList.Count - 1
            Dim ken As FaKenFil = JsList(i)

            For n As Integer = 0 To ken.Wang_X.Count - 1 '筏板X向的筋

                Dim Wx As KenCyvatix = ken.Wang_X(n)

                If Not Wx.A1 Is Nothing Then '检测第一个四边形
                    If Wx.A1 < Wx.A2 Then   '平面坐标

                        Dim tn As Single = Math.Atan((Wx.Z1 - Wx.Z2) / (Wx.A2 - Wx.A1)) '求得角度
                        Wx.A1 -= a * Math.Cos(tn)
                        Wx.Z1 += a * Math.Sin(tn)
                    Else
                        Wx.Z1 += a
                    End If
                Else
                    ' With no start leg (A1 Nothing), the flat part itself starts a earlier.
                    ' Likewise, with no end leg the flat part ends a later at A3.
                    Wx.A2 -= a
                End If
                If Not Wx.A4 Is Nothing Then '检测第四个四边形
                    If Wx.A3 < Wx.A4 Then

                        ' The end leg's slope uses Z3 − Z2 over A4 − A3. A4 moves outward by a·cos
                        ' and Z3 rises by a·sin, mirroring the start leg.
                        Dim tn As Single = Math.Atan((Wx.Z3 - Wx.Z2) / (Wx.A4 - Wx.A3)) '求得角度
                        Wx.A4 += a * Math.Cos(tn)
                        Wx.Z3 += a * Math.Sin(tn)
                    Else
                        Wx.Z3 += a
                    End If
                Else
                    Wx.A3 += a
                End If

            Next

            For n As Integer = 0 To ken.Wang_Y.Count - 1 '筏板Y向的筋
                Dim Wx As KenCyvatix = ken.Wang_Y(n)

                If Not Wx.A1 Is Nothing Then '检测第一个四边形
                    If Wx.A1 < Wx.A2 Then   '平面坐标

                        Dim tn As Single = Math.Atan((Wx.Z1 - Wx.Z2) / (Wx.A2 - Wx.A1)) '求得角度
                        Wx.A1 -= b * Math.Cos(tn)
                        Wx.Z1 += b * Math.Sin(tn)
                    Else
                        Wx.Z1 += b
                    End If
                Else
                    Wx.A2 -= b
                End If
                If Not Wx.A4 Is Nothing Then '检测第四个四边形
                    If Wx.A3 < Wx.A4 Then

                        Dim tn As Single = Math.Atan((Wx.Z3 - Wx.Z2) / (Wx.A4 - Wx.A3)) '求得角度
                        Wx.A4 += b * Math.Cos(tn)
                        Wx.Z3 += b * Math.Sin(tn)
                    Else
                        Wx.Z3 += b
                    End If
                Else
                    Wx.A3 += b
                End If
            Next

        Next
    End Sub

    Public Sub 加锚固3(ByVal gj As KenCyvatix)
        ' A leg top above Height − 50 is cut down to Height − 100, and the cut length is stored as
        ' Ltp or Rtp. With Height = 800 and Z1 = 900 on a 45° leg: a = 200, A1 moves 200 along A,
        ' Z1 = 700, and a becomes 200 / sin 45° ≈ 282.8. A vertical leg with Z1 = 760 gets a = 60,
        ' which is raised to 100.
        Dim z As Single = Height - 50

        If Not gj.A1 Is Nothing Then
            If gj.Z1 > z Then
                Dim a As Single = gj.Z1 - Height + 100
                If gj.A1 < gj.A2 Then
                    Dim tn As Single = Math.Atan((gj.Z1 - gj.Z2) / (gj.A2 - gj.A1)) '求得角度
                    gj.A1 += a / Math.Tan(tn)
                    gj.Z1 = Height - 100
                    a /= Math.Sin(tn)
                Else
                    gj.Z1 = Height - 100
                End If

                ' Anything under 100 is raised to 100, so an anchored end never records less than
                ' 100.
                If a < 100 Then
                    a = 100
                End If

                gj.Ltp = a
            End If

        End If

        If Not gj.A4 Is Nothing Then
            If gj.Z3 > z Then
                Dim a As Single = gj.Z3 - Height + 100
                If gj.A3 < gj.A4 Then
                    Dim tn As Single = Math.Atan((gj.Z3 - gj.Z2) / (gj.A4 - gj.A3)) '求得角度
                    gj.A4 -= a / Math.Tan(tn)
                    gj.Z3 = Height - 100
                    a /= Math.Sin(tn)
                Else
                    gj.Z3 = Height - 100
                End If

                If a < 100 Then
                    a = 100
                End If

                gj.Rtp = a
            End If
        End If
    End Sub

    Public Sub 加锚固4(ByVal gj As KenCyvatix, ByVal ken As FaKenFil)

        ' The threshold is Height − ken.Height − 50. With Height 800 and ken.Height 1200, z =
        ' −450. Only a leg running from above z down to below z can cross that pit's TPlane.
        Dim z As Single = -(ken.Height - Height + 50)

        If Not gj.A1 Is Nothing And gj.Ltp = 0 Then
            If gj.Z1 > z And gj.Z2 < z Then '有可能有穿筋
                ' MF chooses the axis. When it is true, the A values are X and M is Y. Otherwise
                ' the A values are Y and M is X, which is why the hit's .X or .Y is taken below.
                If gj.MF Then
                    Dim ln As New Line3(New Point3(gj.A1, gj.M, gj.Z1), New Point3(gj.A2, gj.M, gj.Z2))
                    Dim pt As Point3? = ken.TPlane.InPoint(ln)
                    If pt.HasValue Then
                        With pt.Value
                            ' The hit must lie strictly between the leg's foot and top, and inside
                            ' the pit's WellBox footprint. The leg is then cut at the hit, and Ltp
                            ' becomes the length from the old top to the hit, at least 100.
                            If gj.Z1 > .Z And gj.Z2 < .Z And ken.WellBox.Contains(.X, .Y) Then
                                Dim a As Single = New Line3(New Point3(gj.A1, gj.M, gj.Z1), pt.Value).Length
                                gj.Z1 = .Z
                                gj.A1 = .X
                                If a < 100 Then
                                    a = 100
                                End If
                                gj.Ltp = a
                            End If
                        End With
                    End If
                Else
                    Dim ln As New Line3(New Point3(gj.M, gj.A1, gj.Z1), New Point3(gj.M, gj.A2, gj.Z2))
                    Dim pt As Point3? = ken.TPlane.InPoint(ln)
                    If pt.HasValue Then
                        With pt.Value
                            If gj.Z1 > .Z And gj.Z2 < .Z And ken.WellBox.Contains(.X, .Y) Then
                                Dim a As Single = New Line3(New Point3(gj.M, gj.A1, gj.Z1), pt.Value).Length
                                gj.Z1 = .Z
                                gj.A1 = .Y
                                If a < 100 Then
                                    a = 100
                                End If
                                gj.Ltp = a
                            End If
                        End With
                    End If
                End If
            End If
        End If

        If Not gj.A4 Is Nothing And gj.Rtp = 0 Then
            If gj.Z3 > z And gj.Z2 < z Then
                If gj.MF Then
                    Dim ln As New Line3(New Point3(gj.A4, gj.M, gj.Z3), New Point3(gj.A3, gj.M, gj.Z2))
                    Dim pt As Point3? = ken.TPlane.InPoint(ln)
                    If pt.HasValue Then
                        With pt.Value
                            If gj.Z3 > .Z And gj.Z2 < .Z And ken.WellBox.Contains(.X, .Y) Then
                                Dim a As Single = New Line3(New Point3(gj.A4, gj.M, gj.Z3), pt.Value).Length
                                gj.Z3 = .Z
                                gj.A4 = .X
                                If a < 100 Then
                                    a = 100
                                End If
                                gj.Rtp = a
                            End If
                        End With
                    End If
                Else
                    Dim ln As New Line3(New Point3(gj.M, gj.A4, gj.Z3), New Point3(gj.M, gj.A3, gj.Z2))
                    Dim pt As Point3? = ken.TPlane.InPoint(ln)
                    If pt.HasValue Then
                        With pt.Value
                            If gj.Z3 > .Z And gj.Z2 < .Z And ken.WellBox.Contains(.X, .Y) Then
                                Dim a As Single = New Line3(New Point3(gj.M, gj.A4, gj.Z3), pt.Value).Length
                                gj.Z3 = .Z
                                gj.A4 = .Y
                                If a < 100 Then
                                    a = 100
                                End If
                                gj.Rtp = a
                            End If
                        End With
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' 相连井壳的合并
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub 合并相连()
        ' Runs over ordered pairs of distinct pits whose WellBox2 boxes intersect. Each bar of F
        ' absorbs every bar of mj that isMerge accepts, and the absorbed bars leave mj. The mj
        ' lists are walked backwards so RemoveAt skips nothing. When the pair is later visited the
        ' other way round, mj's lists are already reduced.
        For I As Integer = 0 To JsList.Count - 1
            Dim F As FaKenFil = JsList(I)
            For k As Integer = 0 To JsList.Count - 1
                Dim mj As FaKenFil = JsList(k)
                If Not F.Equals(mj) Then
                    If F.WellBox2.isIntersect(mj.WellBox2) Then
                        For n As Integer = 0 To F.Wang_X.Count - 1
                            Dim wf As KenCyvatix = F.Wang_X(n)
                            For x As Integer = mj.Wang_X.Count - 1 To 0 Step -1
                                Dim ws As KenCyvatix = mj.Wang_X(x)
                                If wf.isMerge(ws) Then
                                    wf.Merge(ws)
                                    mj.Wang_X.RemoveAt(x)
                                End If
                            Next
                        Next

                        For n As Integer = 0 To F.Wang_Y.Count - 1
                            Dim wf As KenCyvatix = F.Wang_Y(n)
                            For x As Integer = mj.Wang_Y.Count - 1 To 0 Step -1
                                Dim ws As KenCyvatix = mj.Wang_Y(x)
                                If wf.isMerge(ws) Then
                                    wf.Merge(ws)
                                    mj.Wang_Y.RemoveAt(x)
                                End If
                            Next
                        Next

                    End If
                End If
            Next


        Next


    End Sub

    ''' <summary>
    ''' 去除无用井壳
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub 去除无用()

        ' For each ordered pair of distinct intersecting pits, bars of F are dropped in two cases.
        ' One is when mj.PFt at the middle of the flat part returns a value more than 30 below Z2.
        ' The other is when mj holds a bar with exactly the same Z2, an M within Spa(0) (Spa(1)
        ' for Y), and a flat span covering F's.
        For i As Integer = 0 To JsList.Count - 1
            Dim F As FaKenFil = JsList(i)
            For n As Integer = 0 To JsList.Count - 1
                Dim mj As FaKenFil = JsList(n)

                If Not F.Equals(mj) Then
                    If F.WellBox2.isIntersect(mj.WellBox2) Then
                        For v As Integer = F.Wang_X.Count - 1 To 0 Step -1
                            Dim wg As KenCyvatix = F.Wang_X(v)
                            Dim a As Boolean = False
                            Dim z As Single? = mj.PFt(wg.A2 + (wg.A3 - wg.A2) / 2, wg.M)
                            If z.HasValue AndAlso z < wg.Z2 - 30 Then   '筏板点在井壳背面
                                a = True
                            End If

                            If Not a Then
                                For j As Integer = mj.Wang_X.Count - 1 To 0 Step -1
                                    ' Example: wg spans 1000 to 2000 at Z2 = −750 and M = 500, and
                                    ' mj's bar spans 800 to 2200 at the same Z2 and M = 600. With
                                    ' Spa(0) = 200, the gap of 100 is within range and the span
                                    ' covers, so wg is removed. When two bars cover each other,
                                    ' the one in the pit visited first as F goes and its partner
                                    ' stays.
                                    If wg.Z2 = mj.Wang_X(j).Z2 And Math.Abs(wg.M - mj.Wang_X(j).M) < Spa(0) Then
                                        If mj.Wang_X(j).A2 <= wg.A2 And mj.Wang_X(j).A3 >= wg.A3 Then
                                            a = True
                                        End If
                                    End If
                                Next
                            End If
                            If a Then
                                F.Wang_X.RemoveAt(v)
                            End If
                        Next

                        For v As Integer = F.Wang_Y.Count - 1 To 0 Step -1
                            Dim wg As KenCyvatix = F.Wang_Y(v)
                            Dim a As Boolean = False
                            Dim z As Single? = mj.PFt(wg.M, wg.A2 + (wg.A3 - wg.A2) / 2)
                            If z.HasValue AndAlso z < wg.Z2 - 30 Then   '筏板点在井壳背面
                                a = True
                            End If

                            If Not a Then
                                For j As Integer = mj.Wang_Y.Count - 1 To 0 Step -1
                                    If wg.Z2 = mj.Wang_Y(j).Z2 And Math.Abs(wg.M - mj.Wang_Y(j).M) < Spa(1) Then
                                        If mj.Wang_Y(j).A2 <= wg.A2 And mj.Wang_Y(j).A3 >= wg.A3 Then
                                            a = True
                                        End If
                                    End If
                                Next
                            End If

                            If a Then
                                F.Wang_Y.RemoveAt(v)
                            End If
                        Next

                    End If
                End If

            Next
        Next
    End Sub

    ''' <summary>
    ''' 斜面切割
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub 斜面切割()

        ' For each ordered pair of distinct pits with intersecting WellBox2 boxes, F's bars are
        ' reshaped against the faces mj(0) to mj(4) and the matching mj.Region. Flat parts are
        ' split where they cross a face, fully hidden pieces are dropped, and each leg's top is
        ' moved to the face it passes through.
        For i As Integer = 0 To JsList.Count - 1
            Dim F As FaKenFil = JsList(i)
            For n As Integer = 0 To JsList.Count - 1

                Dim mj As FaKenFil = JsList(n)

                If Not F.Equals(mj) Then
                    If F.WellBox2.isIntersect(mj.WellBox2) Then

                        ' New pieces created by the splits below get these labels, built from
                        ' Tagging(0) for X bars and Tagging(1) for Y bars.
                        Dim f1 As String = "斜面钢筋" & ZGDI.SHandle.GetGG(Tagging(0))
                        Dim f3 As String = "斜面钢筋" & ZGDI.SHandle.GetGG(Tagging(1))
                        Dim Gj1 As New BiaoZhuSB.Gjing(f1, False)
                        Dim Gj3 As New BiaoZhuSB.Gjing(f3, False)

                        'X向的线段
                        For x As Integer = 0 To F.Wang_X.Count - 1
                            Dim wg As KenCyvatix = F.Wang_X(x)

                            Dim line As New Line3(wg.A2, wg.M, wg.Z2, wg.A3, wg.M, wg.Z2)

                            ' Splitting is tried on a bar that lies at the slab bottom level (Z2 =
                            ' 50 − F.Height, −750 when F.Height is 800), or whose flat-part start
                            ' is more than 60 from both mj(1) and mj(3).
                            If wg.Z2 = 50 - F.Height Or (mj(1).Length(line.SPoint) > 60 And mj(3).Length(line.SPoint) > 60) Then
                                Dim plane As Plane = mj(0)
                                Dim ip As Object = plane.InPoint(line)
                                If Not ip Is Nothing Then
                                    Dim pt As Point3 = CType(ip, Point3)
                                    If mj.Region(0).IsVisible(pt.X, pt.Y) Then
                                        ' The hit must be strictly inside A2..A3 and inside that
                                        ' face's Region. The part before the hit becomes a new
                                        ' KenCyvatix that keeps the start leg. The original loses its
                                        ' start leg (A1 = Nothing) and now starts at the hit.
                                        If pt.X > wg.A2 And pt.X < wg.A3 Then
                                            Dim NewLine As New KenCyvatix(Gj1)
                                            NewLine.A1 = wg.A1
                                            NewLine.A2 = wg.A2
                                            NewLine.A3 = pt.X
                                            NewLine.Z1 = wg.Z1
                                            NewLine.Z2 = wg.Z2
                                            NewLine.M = wg.M
                                            NewLine.MF = wg.MF

                                            wg.A1 = Nothing
                                            wg.A2 = pt.X

                                            F.Wang_X.Add(NewLine)
                                        End If
                                    End If
                                End If

                                ' The second split uses mj(2) and a line rebuilt from the A2 the
                                ' first split may have moved. A bar can therefore give off two new
                                ' pieces in one pass. Appended pieces lie beyond the loop bound
                                ' and are not split again in this pass.
                                plane = mj(2)
                                line = New Line3(wg.A2, wg.M, wg.Z2, wg.A3, wg.M, wg.Z2)
                                ip = plane.InPoint(line)
                                If Not ip Is Nothing Then
                                    Dim pt As Point3 = CType(ip, Point3)
                                    If mj.Region(2).IsVisible(pt.X, pt.Y) Then
                                        If pt.X > wg.A2 And pt.X < wg.A3 Then
                                            Dim NewLine As New KenCyvatix(Gj1)
                                            NewLine.A1 = wg.A1
                                            NewLine.A2 = wg.A2
                                            NewLine.A3 = pt.X
                                            NewLine.Z1 = wg.Z1
                                            NewLine.Z2 = wg.Z2
                                            NewLine.M = wg.M
                                            NewLine.MF = wg.MF

                                            wg.A1 = Nothing
                                            wg.A2 = pt.X

                                            F.Wang_X.Add(NewLine)
                                        End If
                                    End If
                                End If
                            End If
                        Next

                        'X向的线段变锚固筋

                        For x As Integer = F.Wang_X.Count - 1 To 0 Step -1
                            Dim wg As KenCyvatix = F.Wang_X(x)

                            ' isPot bars go at once. For a bar missing a leg, one point of the
                            ' flat part is tested against mj.PFt. With A2 = 1000 and A3 = 3000, a
                            ' missing start leg tests 3000, a missing end leg tests 1000, and both
                            ' missing test 2000. More than 30 below Z2 means removal.
                            If wg.isPot Then
                                F.Wang_X.RemoveAt(x)

                            Else

                                If wg.A1 Is Nothing Or wg.A4 Is Nothing Then

                                    Dim a As Single = If(wg.A1 Is Nothing, wg.A3, wg.A2)

                                    If wg.A1 Is Nothing And wg.A4 Is Nothing Then
                                        a = wg.A2 + (wg.A3 - wg.A2) / 2
                                    End If

                                    Dim z As Single? = mj.PFt(a, wg.M)

                                    If z.HasValue AndAlso z < wg.Z2 - 30 Then   '筏板点在井壳背面
                                        F.Wang_X.RemoveAt(x)
                                    End If

                                End If

                            End If

                        Next

                        'X向
                        For x As Integer = F.Wang_X.Count - 1 To 0 Step -1

                            Dim xj As KenCyvatix = F.Wang_X(x)
                            ' Each leg is intersected with mj(4). A hit inside Region(4) and above
                            ' Z2 becomes the new leg top, provided it is more than 60 from mj(0)
                            ' for a start leg or from mj(2) for an end leg.
                            If Not xj.A1 Is Nothing Or Not xj.A4 Is Nothing Then '开始求的第一个和最后一个交点

                                Dim Plane As Plane = mj(4)

                                If Not xj.A1 Is Nothing Then
                                    Dim line As New Line3(xj.A1, xj.M, xj.Z1, xj.A2, xj.M, xj.Z2)
                                    Dim ip As Object = Plane.InPoint(line)
                                    If Not ip Is Nothing Then
                                        Dim pt As Point3 = CType(ip, Point3)
                                        If mj.Region(4).IsVisible(pt.X, pt.Y) Then
                                            If pt.Z > xj.Z2 And mj(0).Length(pt) > 60 Then  '交点在筏板里面
                                                xj.A1 = pt.X
                                                xj.Z1 = pt.Z
                                            End If
                                        End If
                                    End If
                                End If

                                If Not xj.A4 Is Nothing Then
                                    Dim line As New Line3(xj.A4, xj.M, xj.Z3, xj.A3, xj.M, xj.Z2)
                                    Dim ip As Object = Plane.InPoint(line)
                                    If Not ip Is Nothing Then
                                        Dim pt As Point3 = CType(ip, Point3)
                                        If mj.Region(4).IsVisible(pt.X, pt.Y) Then
                                            If pt.Z > xj.Z2 And mj(2).Length(pt) > 60 Then '交点在筏板里面
                                                xj.A4 = pt.X
                                                xj.Z3 = pt.Z
                                            End If
                                        End If
                                    End If
                                End If

                            End If

                        Next

                        ' Applies only to start legs whose foot is more than 60 from mj(0). The
                        ' fixed line from the foot up to the original top is tested against mj(2),
                        ' mj(3) and mj(1) in turn. Each hit must lie below the current Z1, so the
                        ' lowest valid hit above Z2 is what remains.
                        For x As Integer = 0 To F.Wang_X.Count - 1
                            Dim xj As KenCyvatix = F.Wang_X(x)

                            Dim plane As Plane = mj(0)
                            If Not xj.A1 Is Nothing Then
                                Dim pt As New Point3(xj.A2, xj.M, xj.Z2)
                                If plane.Length(pt) > 60 Then

                                    Dim line As New Line3(xj.A2, xj.M, xj.Z2, xj.A1, xj.M, xj.Z1)

                                    plane = mj(2)
                                    Dim ip As Object = plane.InPoint(line)
                                    If Not ip Is Nothing Then
                                        Dim pt2 As Point3 = CType(ip, Point3)
                                        If mj.Region(2).IsVisible(pt2.X, pt2.Y) Then
                                            If pt2.Z > xj.Z2 And pt2.Z < xj.Z1 Then
                                                xj.A1 = pt2.X
                                                xj.Z1 = pt2.Z
                                            End If
                                        End If
                                    End If

                                    plane = mj(3)
                                    ip = plane.InPoint(line)
                                    If Not ip Is Nothing Then
                                        Dim pt3 As Point3 = CType(ip, Point3)
                                        If mj.Region(3).IsVisible(pt3.X, pt3.Y) Then
                                            If pt3.Z > xj.Z2 And pt3.Z < xj.Z1 Then
                                                xj.A1 = pt3.X
                                                xj.Z1 = pt3.Z
                                            End If
                                        End If
                                    End If

                                    plane = mj(1)
                                    ip = plane.InPoint(line)
                                    If Not ip Is Nothing Then
                                        Dim pt1 As Point3 = CType(ip, Point3)
                                        If mj.Region(1).IsVisible(pt1.X, pt1.Y) Then
                                            If pt1.Z > xj.Z2 And pt1.Z < xj.Z1 Then
                                                xj.A1 = pt1.X
                                                xj.Z1 = pt1.Z
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            ' The end leg is mirrored: its foot must be more than 60 from mj(2),
                            ' and the line is tested against mj(0), mj(3) and mj(1), again keeping
                            ' the lowest valid hit below Z3.
                            plane = mj(2)
                            If Not xj.A4 Is Nothing Then
                                Dim pt As New Point3(xj.A3, xj.M, xj.Z2)
                                If plane.Length(pt) > 60 Then

                                    Dim line As New Line3(xj.A3, xj.M, xj.Z2, xj.A4, xj.M, xj.Z3)

                                    plane = mj(0)
                                    Dim ip As Object = plane.InPoint(line)
                                    If Not ip Is Nothing Then
                                        Dim pt0 As Point3 = CType(ip, Point3)
                                        If mj.Region(0).IsVisible(pt0.X, pt0.Y) Then
                                            If pt0.Z > xj.Z2 And pt0.Z < xj.Z3 Then
                                                xj.A4 = pt0.X
                                                xj.Z3 = pt0.Z
                                            End If
                                        End If
                                    End If

                                    plane = mj(3)
                                    ip = plane.InPoint(line)
                                    If Not ip Is Nothing Then
                                        Dim pt3 As Point3 = CType(ip, Point3)
                                        If mj.Region(3).IsVisible(pt3.X, pt3.Y) Then
                                            If pt3.Z > xj.Z2 And pt3.Z < xj.Z3 Then
                                                xj.A4 = pt3.X
                                                xj.Z3 = pt3.Z
                                            End If
                                        End If
                                    End If

                                    plane = mj(1)
                                    ip = plane.InPoint(line)
                                    If Not ip Is Nothing Then
                                        Dim pt1 As Point3 = CType(ip, Point3)
                                        If mj.Region(1).IsVisible(pt1.X, pt1.Y) Then
                                            If pt1.Z > xj.Z2 And pt1.Z < xj.Z3 Then
                                                xj.A4 = pt1.X
                                                xj.Z3 = pt1.Z
                                            End If
                                        End If
                                    End If

                                End If
                            End If

                        Next



                        ' Y bars repeat the X steps with coordinates (M, A, Z) and pt.Y. Here the
                        ' split gate checks mj(0) and mj(2), and the splits cut at mj(3) then
                        ' mj(1). The face roles are those of the X branch rotated by one.
                        For y As Integer = 0 To F.Wang_Y.Count - 1
                            Dim wg As KenCyvatix = F.Wang_Y(y)

                            Dim line As New Line3(wg.M, wg.A2, wg.Z2, wg.M, wg.A3, wg.Z2)
                            If wg.Z2 = 50 - F.Height Or (mj(0).Length(line.SPoint) > 60 And mj(2).Length(line.SPoint) > 60) Then
                                Dim plane As Plane = mj(3)
                                Dim ip As Object = plane.InPoint(line)
                                If Not ip Is Nothing Then
                                    Dim pt As Point3 = CType(ip, Point3)
                                    If mj.Region(3).IsVisible(pt.X, pt.Y) Then
                                        If pt.Y > wg.A2 And pt.Y < wg.A3 Then
                                            Dim NewLine As New KenCyvatix(Gj3)
                                            NewLine.A1 = wg.A1
                                            NewLine.A2 = wg.A2
                                            NewLine.A3 = pt.Y
                                            NewLine.Z1 = wg.Z1
                                            NewLine.Z2 = wg.Z2
                                            NewLine.M = wg.M
                                            NewLine.MF = wg.MF

                                            wg.A1 = Nothing
                                            wg.A2 = pt.Y

                                            F.Wang_Y.Add(NewLine)
                                        End If
                                    End If
                                End If

                                plane = mj(1)
                                line = New Line3(wg.M, wg.A2, wg.Z2, wg.M, wg.A3, wg.Z2)
                                ip = plane.InPoint(line)
                                If Not ip Is Nothing Then
                                    Dim pt As Point3 = CType(ip, Point3)
                                    If mj.Region(1).IsVisible(pt.X, pt.Y) Then
                                        If pt.Y > wg.A2 And pt.Y < wg.A3 Then
                                            Dim NewLine As New KenCyvatix(Gj3)
                                            NewLine.A1 = wg.A1
                                            NewLine.A2 = wg.A2
                                            NewLine.A3 = pt.Y
                                            NewLine.Z1 = wg.Z1
                                            NewLine.Z2 = wg.Z2
                                            NewLine.M = wg.M
                                            NewLine.MF = wg.MF

                                            wg.A1 = Nothing
                                            wg.A2 = pt.Y

                                            F.Wang_Y.Add(NewLine)
                                        End If
                                    End If
                                End If
                            End If

                        Next

                        'Y向的线段变锚固筋

                        For Y As Integer = F.Wang_Y.Count - 1 To 0 Step -1
                            ' Same pruning as for X. The test point is A3, A2 or the midpoint of
                            ' the flat part, passed as PFt(M, a) because a is a Y value here.
                            Dim wg As KenCyvatix = F.Wang_Y(Y)
                            If wg.isPot Then
                                F.Wang_Y.RemoveAt(Y)
                            Else

                                If wg.A1 Is Nothing Or wg.A4 Is Nothing Then '如果有一段不是斜筋

                                    Dim a As Single = If(wg.A1 Is Nothing, wg.A3, wg.A2)

                                    If wg.A1 Is Nothing And wg.A4 Is Nothing Then
                                        a = wg.A2 + (wg.A3 - wg.A2) / 2
                                    End If

                                    Dim z As Single? = mj.PFt(wg.M, a)
                                    If z.HasValue AndAlso z < wg.Z2 - 30 Then   '筏板点在井壳背面
                                        F.Wang_Y.RemoveAt(Y)
                                    End If

                                End If
                            End If
                        Next

                        'Y向
                        For y As Integer = F.Wang_Y.Count - 1 To 0 Step -1
                            ' The mj(4) leg trim for Y bars requires distance over 60 from mj(3)
                            ' for a start leg and from mj(1) for an end leg.
                            Dim yj As KenCyvatix = F.Wang_Y(y)

                            If Not yj.A1 Is Nothing Or Not yj.A4 Is Nothing Then '开始求的第一个和最后一个交点

                                Dim Plane As Plane = mj(4)

                                If Not yj.A1 Is Nothing Then
                                    Dim line As New Line3(yj.M, yj.A1, yj.Z1, yj.M, yj.A2, yj.Z2)
                                    Dim ip As Object = Plane.InPoint(line)
                                    If Not ip Is Nothing Then
                                        Dim pt As Point3 = CType(ip, Point3)
                                        If mj.Region(4).IsVisible(pt.X, pt.Y) Then
                                            If pt.Z > yj.Z2 And mj(3).Length(pt) > 60 Then  '交点在筏板里面
                                                yj.A1 = pt.Y
                                                yj.Z1 = pt.Z
                                            End If
                                        End If
                                    End If
                                End If

                                If Not yj.A4 Is Nothing Then
                                    Dim line As New Line3(yj.M, yj.A4, yj.Z3, yj.M, yj.A3, yj.Z2)
                                    Dim ip As Object = Plane.InPoint(line)
                                    If Not ip Is Nothing Then
                                        Dim pt As Point3 = CType(ip, Point3)
                                        If mj.Region(4).IsVisible(pt.X, pt.Y) Then
                                            If pt.Z > yj.Z2 And mj(1).Length(pt) > 60 Then '交点在筏板里面
                                                yj.A4 = pt.Y
                                                yj.Z3 = pt.Z
                                            End If
                                        End If
                                    End If
                                End If

                            End If

                        Next

                        ' Start legs with their foot more than 60 from mj(3) test mj(2), mj(0) and
                        ' mj(1). End legs with their foot more than 60 from mj(1) test mj(0),
                        ' mj(3) and mj(2). The lowest valid hit wins, as in the X branch.
                        For Y As Integer = 0 To F.Wang_Y.Count - 1
                            Dim yj As KenCyvatix = F.Wang_Y(Y)

                            Dim plane As Plane = mj(3)
                            If Not yj.A1 Is Nothing Then
                                Dim pt As New Point3(yj.M, yj.A2, yj.Z2)
                                If plane.Length(pt) > 60 Then

                                    Dim line As New Line3(yj.M, yj.A2, yj.Z2, yj.M, yj.A1, yj.Z1)

                                    plane = mj(2)
                                    Dim ip As Object = plane.InPoint(line)
                                    If Not ip Is Nothing Then
                                        Dim pt2 As Point3 = CType(ip, Point3)
                                        If mj.Region(2).IsVisible(pt2.X, pt2.Y) Then
                                            If pt2.Z > yj.Z2 And pt2.Z < yj.Z1 Then
                                                yj.A1 = pt2.Y
                                                yj.Z1 = pt2.Z
                                            End If
                                        End If
                                    End If

                                    plane = mj(0)
                                    ip = plane.InPoint(line)
                                    If Not ip Is Nothing Then
                                        Dim pt0 As Point3 = CType(ip, Point3)
                                        If mj.Region(0).IsVisible(pt0.X, pt0.Y) Then
                                            If pt0.Z > yj.Z2 And pt0.Z < yj.Z1 Then
                                                yj.A1 = pt0.Y
                                                yj.Z1 = pt0.Z
                                            End If
                                        End If
                                    End If

                                    plane = mj(1)
                                    ip = plane.InPoint(line)
                                    If Not ip Is Nothing Then
                                        Dim pt1 As Point3 = CType(ip, Point3)
                                        If mj.Region(1).IsVisible(pt1.X, pt1.Y) Then
                                            If pt1.Z > yj.Z2 And pt1.Z < yj.Z1 Then
                                                yj.A1 = pt1.Y
                                                yj.Z1 = pt1.Z
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                            plane = mj(1)
                            If Not yj.A4 Is Nothing Then
                                Dim pt As New Point3(yj.M, yj.A3, yj.Z2)
                                If plane.Length(pt) > 60 Then

                                    Dim line As New Line3(yj.M, yj.A3, yj.Z2, yj.M, yj.A4, yj.Z3)

                                    plane = mj(0)
                                    Dim ip As Object = plane.InPoint(line)
                                    If Not ip Is Nothing Then
                                        Dim pt0 As Point3 = CType(ip, Point3)
                                        If mj.Region(0).IsVisible(pt0.X, pt0.Y) Then
                                            If pt0.Z > yj.Z2 And pt0.Z < yj.Z3 Then
                                                yj.A4 = pt0.Y
                                                yj.Z3 = pt0.Z
                                            End If
                                        End If
                                    End If

                                    plane = mj(3)
                                    ip = plane.InPoint(line)
                                    If Not ip Is Nothing Then
                                        Dim pt3 As Point3 = CType(ip, Point3)
                                        If mj.Region(3).IsVisible(pt3.X, pt3.Y) Then
                                            If pt3.Z > yj.Z2 And pt3.Z < yj.Z3 Then
                                                yj.A4 = pt3.Y
                                                yj.Z3 = pt3.Z
                                            End If
                                        End If
                                    End If

                                    plane = mj(2)
                                    ip = plane.InPoint(line)
                                    If Not ip Is Nothing Then
                                        Dim pt2 As Point3 = CType(ip, Point3)
                                        If mj.Region(2).IsVisible(pt2.X, pt2.Y) Then
                                            If pt2.Z > yj.Z2 And pt2.Z < yj.Z3 Then
                                                yj.A4 = pt2.Y
                                                yj.Z3 = pt2.Z
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        Next

                    End If
                End If

            Next

        Next

    End Sub

    ''' <summary>
    ''' 生成钢筋
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub 生成钢筋()
        ' Turns the pieces of layers 02, 03, 04 and 05 into 筏筋 objects. The first two go into
        ' layer 06 and the last two into layer 07. Both target layers are cleared first, so each
        ' call replaces the previous output.
        Layers("06筏板锚固X").Clear()
        Layers("07筏板锚固Y").Clear()

        Dim lst1 As New List(Of BaseShape)
        lst1.AddRange(Layers("02筏板外边土方"))
        Dim ggName As String = ZGDI.SHandle.GetGG(Tagging(0))
        Dim number As Integer = 1
        Do Until lst1.Count = 0

            ' Grouping starts from the first remaining piece F. Every other piece whose two end
            ' tags match F's (both Nothing, or Equals) and whose length is within 50 of F's joins
            ' F's count. Members are compared with F only: at 3000, 3020 and 3100, the 3020 piece
            ' joins but the 3100 piece forms its own group.
            Dim F As J_Line = lst1(0)
            Dim nums As Integer = 1
            lst1.Remove(F)

            For i As Integer = lst1.Count - 1 To 0 Step -1
                Dim x As J_Line = lst1(i)
                Dim mergeA As Boolean = False

                Dim mergeB As Boolean = False

                If F.Tag1 Is Nothing And x.Tag1 Is Nothing Then '都是Nothing就相同
                    mergeA = True
                End If

                If F.Tag2 Is Nothing And x.Tag2 Is Nothing Then '都是Nothing就相同
                    mergeB = True
                End If

                If Not F.Tag1 Is Nothing AndAlso F.Tag1.Equals(x.Tag1) Then
                    mergeA = True
                End If

                If Not F.Tag2 Is Nothing AndAlso F.Tag2.Equals(x.Tag2) Then
                    mergeB = True
                End If

                If mergeA And mergeB And Math.Abs(x.Length - F.Length) <= 50 Then
                    lst1.Remove(x)
                    nums += 1
                End If

            Next

            ' A group whose first piece is 100 long or shorter produces nothing, and its absorbed
            ' members vanish with it. The label text is the group count followed by the parsed
            ' Tagging name, so the 3000/3020 example gives "2" plus that name.
            If F.Length > 100 Then

                Dim f1 As String = nums & ggName

                Dim Gj1 As New BiaoZhuSB.Gjing(f1, False)

                Dim fj As New 筏筋(Gj1)
                fj.Layer = "08筏板筋X"
                fj.LayerID = 20

                ' Point2.Y takes F.Y1, so the bar is drawn horizontal whatever F.Y2 is.
                fj.Point1.X = F.X1
                fj.Point2.X = F.X2
                fj.Point1.Y = F.Y1
                fj.Point2.Y = F.Y1

                fj.Left = F.Tag1
                fj.Right = F.Tag2

                fj.AddNewJeTou()

                Dim L1 As New 筏筋编号()
                L1.Point = (New X_Line(fj.Point1.X, fj.Point1.Y, fj.Point2.X, fj.Point2.Y)).Middle
                ' The number tag sits at the bar's midpoint, moved 800 along Y for X bars (800
                ' along X for Y bars further down). number grows only when a bar is actually made.
                L1.Move(0, 800)
                L1.IDname.Text = "I" & number
                number += 1
                fj.编号 = L1
                Layers("06筏板锚固X").Add(fj)

            End If

        Loop


        Dim lst2 As New List(Of BaseShape)
        lst2.AddRange(Layers("03筏板内边土方"))
        ggName = ZGDI.SHandle.GetGG(Tagging(1))
        number = 1
        Do Until lst2.Count = 0

            Dim F As J_Line = lst2(0)
            Dim nums As Integer = 1
            lst2.Remove(F)

            ' In the layer 03 pass, grouping happens only when F has both tags set. A piece with a
            ' Nothing tag always stands alone, unlike the Nothing-matches-Nothing rule of the X
            ' passes.
            If Not F.Tag1 Is Nothing And Not F.Tag2 Is Nothing Then

                For i As Integer = lst2.Count - 1 To 0 Step -1
                    Dim x As J_Line = lst2(i)
                    If F.Tag1.Equals(x.Tag1) And _
                        F.Tag2.Equals(x.Tag2) And _
                        Math.Abs(x.Length - F.Length) <= 50 Then
                        lst2.Remove(x)
                        nums += 1
                    End If

                Next

            End If


            If F.Length > 100 Then

                Dim f1 As String = nums & ggName

                Dim Gj1 As New BiaoZhuSB.Gjing(f1, False)

                Dim fj As New 筏筋(Gj1)
                fj.Layer = "09筏板筋Y"
                fj.LayerID = 20
                fj.Point1.X = F.X1
                fj.Point1.Y = F.Y1
                fj.Point2.X = F.X2
                fj.Point2.Y = F.Y2

                fj.Left = F.Tag1
                fj.Right = F.Tag2

                fj.AddNewJeTou()
                Dim L1 As New 筏筋编号
                L1.Point = (New X_Line(fj.Point1.X, fj.Point1.Y, fj.Point2.X, fj.Point2.Y)).Middle
                L1.Move(800, 0)
                L1.IDname.Text = "J" & number
                number += 1
                fj.编号 = L1
                ' Layer 03 bars are added to layer 06 next to those from layer 02. They are told
                ' apart by the "J" labels and by keeping both of F's Y values.
                Layers("06筏板锚固X").Add(fj)

            End If

        Loop


        Dim lst3 As New List(Of BaseShape)
        lst3.AddRange(Layers("04筏板X钢筋"))
        ' The layer 04 pass repeats the layer 02 grouping, but uses Tagging(2), LayerID 21 and a
        ' yellow pen, and sends its bars to layer 07.
        ggName = ZGDI.SHandle.GetGG(Tagging(2))
        number = 1
        Do Until lst3.Count = 0

            Dim F As J_Line = lst3(0)
            Dim nums As Integer = 1
            lst3.Remove(F)

            For i As Integer = lst3.Count - 1 To 0 Step -1
                Dim x As J_Line = lst3(i)
                Dim mergeA As Boolean = False
                Dim mergeB As Boolean = False

                If F.Tag1 Is Nothing And x.Tag1 Is Nothing Then '都是Nothing就相同
                    mergeA = True
                End If

                If F.Tag2 Is Nothing And x.Tag2 Is Nothing Then '都是Nothing就相同
                    mergeB = True
                End If

                If Not F.Tag1 Is Nothing AndAlso F.Tag1.Equals(x.Tag1) Then
                    mergeA = True
                End If

                If Not F.Tag2 Is Nothing AndAlso F.Tag2.Equals(x.Tag2) Then
                    mergeB = True
                End If

                If mergeA And mergeB And Math.Abs(x.Length - F.Length) <= 50 Then
                    lst3.Remove(x)
                    nums += 1
                End If

            Next

            If F.Length > 100 Then

                Dim f1 As String = nums & ggName

                Dim Gj1 As New BiaoZhuSB.Gjing(f1, False)

                Dim fj As New 筏筋(Gj1)
                fj.Layer = "08筏板筋X"
                fj.LayerID = 21
                fj.PenColor = Color.Yellow
                fj.Point1.X = F.X1
                fj.Point2.X = F.X2
                fj.Point1.Y = F.Y1
                fj.Point2.Y = F.Y1

                fj.Left = F.Tag1
                fj.Right = F.Tag2

                fj.AddNewJeTou()

                Dim L1 As New 筏筋编号()
                L1.Point = (New X_Line(fj.Point1.X, fj.Point1.Y, fj.Point2.X, fj.Point2.Y)).Middle
                L1.Move(0, 800)
                L1.IDname.Text = "筏板锚固筋" & number
                number += 1
                fj.编号 = L1
                Layers("07筏板锚固Y").Add(fj)

            End If

        Loop


        Dim lst4 As New List(Of BaseShape)
        lst4.AddRange(Layers("05筏板Y钢筋"))
        ggName = ZGDI.SHandle.GetGG(Tagging(3))
        number = 1
        Do Until lst4.Count = 0

            Dim F As J_Line = lst4(0)
            Dim nums As Integer = 1
            lst4.Remove(F)

            '合并相同的
            If Not F.Tag1 Is Nothing And Not F.Tag2 Is Nothing Then

                ' Layer 05 uses the stricter rule of the layer 03 pass: pieces join only when F
                ' has both tags and both match by Equals, with lengths within 50.
                For i As Integer = lst4.Count - 1 To 0 Step -1
                    Dim y As J_Line = lst4(i)
                    If F.Tag1.Equals(y.Tag1) And _
                        F.Tag2.Equals(y.Tag2) And _
                        Math.Abs(y.Length - F.Length) <= 50 Then
                        lst4.Remove(y)
                        nums += 1
                    End If

                Next
            End If


            If F.Length > 100 Then

                Dim f1 As String = nums & ggName

                Dim Gj1 As New BiaoZhuSB.Gjing(f1, False)

                Dim fj As New 筏筋(Gj1)
                fj.Layer = "09筏板筋Y"
                fj.LayerID = 21
                fj.PenColor = Color.Yellow
                fj.Point1.X = F.X1
                fj.Point1.Y = F.Y1
                fj.Point2.X = F.X2
                fj.Point2.Y = F.Y2

                fj.Left = F.Tag1
                fj.Right = F.Tag2


                fj.AddNewJeTou()
                Dim L1 As New 筏筋编号
                L1.Point = (New X_Line(fj.Point1.X, fj.Point1.Y, fj.Point2.X, fj.Point2.Y)).Middle
                L1.Move(800, 0)
                L1.IDname.Text = "筏板锚固筋" & number
                number += 1
                fj.编号 = L1
                Layers("07筏板锚固Y").Add(fj)

            End If

        Loop

    End Sub
End Class
