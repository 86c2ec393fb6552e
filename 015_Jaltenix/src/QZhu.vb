' Models column outlines on a drawing and the tables built from them. QZhu wraps a closed outline
' (J_LineS) and takes its Name from the nearest qualifying text. It keeps at most one Zhu_SZ
' settings shape as the first element of its Controls list and draws a leader from it to the
' outline. Lisp emits the same geometry as command text. QandZTu is a layer set whose Data list
' backs two length properties. QandZTuS maps each name either to a single 柱大样 or to an ArrayList
' of 柱大样 entries with non-overlapping elevation ranges: AddZ fills the map, FindZ queries it and
' SetTreeView shows it.
Partial Public Class Qiang
    Inherits Form
    Public Delegate Sub onSetDataTableEventHandler(ByVal data As ArrayList)
End Class
<Serializable()>
Public Class QZhu
    Inherits CadApplication.CADDraw.BaseShape
    Public LineS As J_LineS
    '柱的类型（柱号面板的下拉框，取自图中含“柱”的文字）
    Public 类型 As String = ""
    Private _Name As String = ""
    ''' <summary>
    ''' Returns Nothing when there are no settings. The setter ignores Nothing, does nothing when
    ''' there are no settings, and otherwise stores into the settings.
    ''' </summary>
    Public Property 柱大样 As 柱大样
        Get
            If 设置 Is Nothing Then Exit Property
            If 设置.柱大样 Is Nothing Then Exit Property
            Return 设置.柱大样
        End Get
        Set(ByVal value As 柱大样)
            If value Is Nothing Then Exit Property
            If 设置 Is Nothing Then Exit Property
            设置.柱大样 = value
        End Set
    End Property
    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            Dim _TName = Trim(value)
            ' The comparison uses the trimmed value, so re-setting " KZ1 " when the name is
            ' already "KZ1" changes nothing. A real change clears the settings' 柱大样, so a detail
            ' is never kept under a different name.
            If _TName <> _Name Then
                _Name = _TName
                If 设置 IsNot Nothing Then 设置.柱大样 = Nothing
            End If
        End Set
    End Property
    Public Property 设置 As Zhu_SZ
        Get
            ' The settings live as Controls(0). The setter clears the list before adding, so
            ' Controls holds at most one element, and assigning Nothing removes the settings.
            If Controls.Count > 0 Then Return Controls(0)
            Return Nothing
        End Get
        Set(ByVal v As Zhu_SZ)
            Controls.Clear()
            If v IsNot Nothing Then
                Controls.Add(v)
            End If
        End Set
    End Property
    Public Sub New(ByVal L As J_LineS)
        LineS = L
        ' Controls must exist before 设置 is read or written, which is why it is created here.
        Controls = New List(Of BaseShape)
    End Sub
    Public Function isNameText(ByVal Tet As CAD_Text) As Boolean
        Dim Point = Tet.FocusPoint
        Dim ps = LineS.PointS
        isNameText = False
        '内部
        For Each p In ps
            ' The constant works out to 850. Text whose focus point lies within 850 units of any
            ' vertex counts as this column's name.
            If Geometry.GetLength(p.X, p.Y, Point.X, Point.Y) <= 1000 * 850 / 1000 Then
                isNameText = True : Exit For
            End If
        Next
        If isNameText = False Then
            '外部
            For Each l In LineS.LineS
                Dim P0 = l.RecentlyPt(Point)
                If l.isAbove(P0) AndAlso Geometry.GetLength(P0.X, P0.Y, Point.X, Point.Y) <= 1000 * 500 / 1000 Then
                    isNameText = True : Exit For
                End If
            Next
        End If
    End Function
    ''' <summary>
    ''' An empty list leaves Name unchanged, and a single text is taken as is. Otherwise each text
    ''' is scored by its smallest distance to any vertex or to any segment's nearest point for which
    ''' isAbove holds. The lowest score wins.
    ''' </summary>
    Public Sub GetNameText(ByVal nLS As List(Of CAD_Text))
        If nLS.Count > 0 Then
            If nLS.Count = 1 Then
                Name = nLS(0).Text
            Else
                Dim dM As Single = 0
                Dim T As CAD_Text = Nothing
                For Each w As CAD_Text In nLS
                    Dim dLS As List(Of Single) = New List(Of Single)
                    Dim P As PointF = w.FocusPoint
                    For Each p1 As PointF In LineS.PointS
                        dLS.Add(Geometry.GetLength(p1.X, p1.Y, P.X, P.Y))
                    Next
                    For Each l As X_Line In LineS.LineS
                        Dim pp = l.RecentlyPt(P)
                        If l.isAbove(pp) Then dLS.Add(Geometry.GetLength(pp.X, pp.Y, P.X, P.Y))
                    Next
                    Dim DT = Enumerable.Min(dLS)
                    If T Is Nothing Then
                        T = w
                        dM = DT
                    Else
                        ' The comparison is strict, so on a tie the earlier text in nLS is kept.
                        If DT < dM Then
                            T = w
                            dM = DT
                        End If
                    End If
                Next
                Name = T.Text
            End If
        End If
    End Sub
    Public Overrides Sub Draw(ByVal g As Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
        ' The outline is always drawn. The fill depends on Show: white when unnamed, cyan when
        ' named, and red for NoSave and Select. Any other mode leaves only the outline.
        Dim PS = LineS.PointArray(zoom)
        g.DrawPolygon(Pens.LightCyan, PS)
        Select Case Show
            Case CadApplication.CADDraw.DisplayMode.NoRmAL
                g.FillPolygon(If(Name = "", Brushes.White, Brushes.Cyan), PS)
            Case CadApplication.CADDraw.DisplayMode.NoSave
                g.FillPolygon(Brushes.Red, PS)
            Case CadApplication.CADDraw.DisplayMode.Select
                g.FillPolygon(Brushes.Red, PS)
        End Select
        If 设置 IsNot Nothing Then
            设置.Draw(g, zoom, Black)
            ' The leader runs to the first vertex. It starts 250 units from the settings point
            ' along the line toward that vertex, with the line's Angle fed to Math.Sin and
            ' Math.Cos as radians.
            Dim P = LineS.PointS(0)
            Dim l As New X_Line(设置.Point.X, 设置.Point.Y, P.X, P.Y)
            Dim ag = l.Angle
            Dim y As Single = Math.Sin(ag) * 250
            Dim x As Single = Math.Cos(ag) * 250
            g.DrawLine(Pens.White, (设置.Point.X + x) * zoom, (设置.Point.Y + y) * zoom, P.X * zoom, P.Y * zoom)
        End If
    End Sub
    ''' <summary>
    ''' Both length properties proxy the settings shape: the getter gives "" and the setter does
    ''' nothing when there are no settings.
    ''' </summary>
    Public Property 柱筋长度 As String
        Get
            If 设置 Is Nothing Then Return ""
            Return 设置.柱筋长度
        End Get
        Set(ByVal value As String)
            If 设置 Is Nothing Then Exit Property
            设置.柱筋长度 = value
        End Set
    End Property
    Public Property 插筋长度 As String
        Get
            If 设置 Is Nothing Then Return ""
            Return 设置.插筋长度
        End Get
        Set(ByVal value As String)
            If 设置 Is Nothing Then Exit Property
            设置.插筋长度 = value
        End Set
    End Property
    Public Overrides Function IntersectsWith(ByVal rect As RectangleF) As Boolean
        IntersectsWith = False
        ' AreaPath is rebuilt from the current vertices on every call, so the hit test follows any
        ' move of the outline. AreaRegion is then queried against the rectangle.
        AreaPath = New System.Drawing.Drawing2D.GraphicsPath
        AreaPath.AddPolygon(LineS.PointS.ToArray)
        IntersectsWith = AreaRegion.IsVisible(rect)
    End Function
    '输出代码
    Public Function Lisp(ByVal nx As Single, ByVal ny As Single, ByVal TTY As String) As String
        ' Text is emitted in this order: outline, then the settings text and a PLINE leader
        ' matching the drawn one, then the hatch. Every coordinate is shifted by nx and ny.
        Lisp = LineS.Lisp(nx, ny)
        If 设置 IsNot Nothing Then
            Lisp += 设置.Lisp(nx, ny, TTY)
            Dim P = LineS.PointS(0)
            Dim l As New X_Line(设置.Point.X, 设置.Point.Y, P.X, P.Y)
            Dim ag = l.Angle
            Dim y As Single = Math.Sin(ag) * 250
            Dim x As Single = Math.Cos(ag) * 250
            ' In VB, + binds tighter than &, so each coordinate sum such as 设置.Point.X + x + nx is
            ' added numerically before being joined into the string.
            Lisp = Lisp & "PLINE" & 设置.Point.X + x + nx & "," & 设置.Point.Y + y + ny & "" & P.X + nx & "," & P.Y + ny & "" & "\" & vbCrLf
        End If
        Lisp += LineS.Hatch_Lisp(nx, ny)
    End Function
End Class
<Serializable()>
Public Class Qqing
    Inherits CadApplication.CADDraw.BaseShape '需要画线时的时候引用
    Public LineS As J_LineS
    Public Sub New(ByVal L As J_LineS)
        LineS = L
        ' The weight is set on the J_LineS object that was passed in, so the caller's instance is
        ' changed too.
        LineS.Weight = 200
    End Sub
    Public Overrides Sub Draw(ByVal g As Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
        ' Only NoRmAL draws anything. Every other listed mode draws nothing.
        Select Case Show
            Case CadApplication.CADDraw.DisplayMode.NoRmAL
                LineS.Draw(g, zoom)
            Case CadApplication.CADDraw.DisplayMode.NoSave
            Case CadApplication.CADDraw.DisplayMode.NoShow
            Case CadApplication.CADDraw.DisplayMode.Focus
            Case CadApplication.CADDraw.DisplayMode.Select
        End Select
    End Sub
    Public Overrides Function IntersectsWith(ByVal rect As RectangleF) As Boolean
        ' Always returns False, so rectangle selection never picks this shape.
        IntersectsWith = False
    End Function
End Class
<Serializable()>
Public Class QandZTu
    Inherits CadApplication.CADDraw.Layers
    Public Name As String = "柱"
    Public Height As Long = 3000
    Public BaoG As Long = 0
    Public Data As New List(Of S_Value)
    '图层名：柱标注放编好号的柱（QZhu），柱大样放柱区域（放置区域）
    Public Const 柱标注 As String = "柱筋", 柱大样 As String = "柱区域"
    Public Sub New()
        Add("柱", New CadApplication.CADDraw.Layer)
        Add("柱名", New CadApplication.CADDraw.Layer)
        Add("柱筋", New CadApplication.CADDraw.Layer)
        Add("识别线", New CadApplication.CADDraw.Layer)
        Add("柱标注", New CadApplication.CADDraw.Layer)
        Add(柱大样, New CadApplication.CADDraw.Layer)
        ' Shapes on the 识别线 layer cannot be picked.
        Item("识别线").IsPickup = False
        ' Order matters: the properties below read Data(0) as 柱筋长度 and Data(1) as 插筋长度.
        Data.Add(New S_Value("柱筋长度", "×.×"))
        Data.Add(New S_Value("插筋长度", ""))
        Data.Add(New S_Value("识别标记", "Z"))
        Data.Add(New S_Value("柱筋标记", "G"))
        Data.Add(New S_Value("柱筋标记2", "G"))
    End Sub
    ''' <summary>
    ''' Only the 柱, 柱名 and 柱筋 layers are shifted. The other layers stay in place.
    ''' </summary>
    Public Sub Move(ByVal nX As Single, ByVal nY As Single)
        For i = 0 To Item("柱").Count - 1
            Item("柱")(i).Move(nX, nY)
        Next
        For i = 0 To Item("柱名").Count - 1
            Item("柱名")(i).Move(nX, nY)
        Next
        For i = 0 To Item("柱筋").Count - 1
            Item("柱筋")(i).Move(nX, nY)
        Next
    End Sub
    Public Property 柱筋长度 As String
        Get
            ' The getter trims, but the setter stores the value untrimmed.
            Return Trim(Data(0).Value)
        End Get
        Set(ByVal value As String)
            Data(0).Value = value
        End Set
    End Property
    Public Property 插筋长度 As String
        Get
            Return Trim(Data(1).Value)
        End Get
        Set(ByVal value As String)
            Data(1).Value = value
        End Set
    End Property
End Class
<Serializable()>
Public Class QandZTuS
    Inherits List(Of QandZTu)
    Public Name As String = "柱图"
    ''' <summary>
    ''' Each value is either a single 柱大样 or an ArrayList of 柱大样 sharing that name.
    ''' </summary>
    Public 柱表 As Dictionary(Of String, Object)
    Public Sub New()
        柱表 = New Dictionary(Of String, Object)
    End Sub
    ''' <summary>
    ''' A new name is stored as a single entry. For an existing single entry, a non-overlapping
    ''' range turns the value into an ArrayList holding both. For an existing list, the new entry is
    ''' appended only if it overlaps none of the list's entries. On any overlap the function returns
    ''' False and the table is unchanged.
    ''' </summary>
    Public Function AddZ(ByVal [Z] As 柱大样) As Boolean
        AddZ = True
        Dim Name = Z.Name
        If 柱表.ContainsKey(Name) Then
            Dim Ob = 柱表(Name)
            If TypeOf (Ob) Is 柱大样 Then
                Dim dz = CType(Ob, 柱大样)
                If 标高比较(dz, Z) Then
                    柱表(Name) = New ArrayList
                    柱表(Name).Add(dz)
                    柱表(Name).Add(Z)
                Else
                    Return False
                End If
            ElseIf TypeOf (Ob) Is ArrayList Then
                Dim LS = CType(Ob, ArrayList)
                For Each dz As [柱大样] In LS
                    If 标高比较(dz, Z) = False Then
                        Return False
                    End If
                Next
                ' AddZ is still True here, because any conflict has already returned.
                If AddZ Then LS.Add([Z])
            End If
        Else
            柱表.Add(Name, Z)
        End If
    End Function
    Public Function 标高比较(ByVal Z1 As 柱大样, ByVal Z2 As 柱大样) As Boolean
        标高比较 = 标高比较(Z1.Bgao, Z2.Bgao)
    End Function
    Public Function 标高比较(ByVal Z As 柱大样, ByVal BG As BiaoZhuSB.ZhuBdao) As Boolean
        标高比较 = 标高比较(Z.Bgao, BG)
    End Function
    Public Function 标高比较(ByVal BG1 As BiaoZhuSB.ZhuBdao, ByVal BG2 As BiaoZhuSB.ZhuBdao) As Boolean
        ' fwb is the span covering both ranges. The ranges overlap when their lengths add up to
        ' more than that span, and then the result is False. For [0,3000] and [3000,6000]: span
        ' 6000, sum 6000, so True (touching ranges are allowed). For [0,3000] and [2000,5000]:
        ' span 5000, sum 6000, so False.
        Dim fwb = Math.Max(BG1.Eb, BG2.Eb) - Math.Min(BG1.Sb, BG2.Sb)
        Dim fwm = BG1.Eb - BG1.Sb
        Dim fwm2 = BG2.Eb - BG2.Sb
        If fwm + fwm2 > fwb Then Return False
        Return True
    End Function
    Public Function FindZ(ByVal Name As String, ByVal BG As BiaoZhuSB.ZhuBdao) As Object
        Return FindZ(Name, BG.Sb, BG.Eb)
    End Function
    ''' <summary>
    ''' The result is the first entry whose range contains the whole query range, otherwise Nothing.
    ''' For example, an entry [0,6000] matches a query of 3000..4500, but not 5000..7000.
    ''' </summary>
    Public Function FindZ(ByVal Name As String, ByVal S As Long, ByVal E As Long) As Object
        FindZ = Nothing
        If 柱表.ContainsKey(Name) Then
            Dim Ob = 柱表(Name)
            If TypeOf (Ob) Is 柱大样 Then
                Dim Z = CType(Ob, 柱大样)
                If Z.Bgao.Sb <= S And Z.Bgao.Eb >= E Then Return Z
            ElseIf TypeOf (Ob) Is ArrayList Then
                Dim LS = CType(Ob, ArrayList)
                For Each Z As 柱大样 In LS
                    If Z.Bgao.Sb <= S And Z.Bgao.Eb >= E Then Return Z
                Next
            End If
        End If
    End Function
    ''' <summary>
    ''' The tree is rebuilt from scratch. A single entry becomes one top node labeled
    ''' "Name,elevation text" and tagged with the 柱大样. A list becomes a node labeled with the key
    ''' and tagged with the ArrayList, with one tagged child per entry.
    ''' </summary>
    Public Sub SetTreeView(ByRef TreeView As TreeView)
        TreeView.Nodes.Clear()
        For Each zv In 柱表
            If TypeOf (zv.Value) Is 柱大样 Then
                Dim z As 柱大样 = CType(zv.Value, 柱大样)
                Dim tn As New TreeNode(z.Name & "," & z.Bgao.Text)
                tn.Tag = z
                TreeView.Nodes.Add(tn)
            ElseIf TypeOf (zv.Value) Is ArrayList Then
                Dim tn As New TreeNode(zv.Key)
                tn.Tag = zv.Value
                Dim LS As ArrayList = CType(zv.Value, ArrayList)
                For Each z As 柱大样 In LS
                    Dim tn2 As New TreeNode(z.Name & "," & z.Bgao.Text)
                    tn2.Tag = z
                    tn.Nodes.Add(tn2)
                Next
                TreeView.Nodes.Add(tn)
            End If
        Next
    End Sub
End Class
