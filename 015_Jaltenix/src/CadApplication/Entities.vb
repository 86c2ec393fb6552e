Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Namespace Global.CadApplication.CADDraw
    ''' <summary>点（多段线的顶点、框的夹点）；X、Y 改变时报 onValueChanged，nX、nY 只改值</summary>
    <Serializable()>
    Public Class C_PointF
        Inherits BaseShape
        ''' <summary>
        ''' Writing these fields directly raises no event; C_Box relies on this.
        ''' </summary>
        Public nX, nY As Single
        Public Event onValueChanged(ByVal p As Object, ByVal fx As Single, ByVal fy As Single)
        Public Sub New()
        End Sub
        Public Sub New(ByVal x As Single, ByVal y As Single)
            nX = x : nY = y
        End Sub
        Public Sub New(ByVal p As PointF)
            nX = p.X : nY = p.Y
        End Sub
        Public Property X As Single
            Get
                Return nX
            End Get
            Set(ByVal value As Single)
                Dim f = nX
                nX = value
                ' The event carries the old X with the current Y, so handlers can see the previous
                ' position.
                RaiseEvent onValueChanged(Me, f, nY)
            End Set
        End Property
        Public Property Y As Single
            Get
                Return nY
            End Get
            Set(ByVal value As Single)
                Dim f = nY
                nY = value
                ' The event carries the current X with the old Y.
                RaiseEvent onValueChanged(Me, nX, f)
            End Set
        End Property
        Public ReadOnly Property Point As PointF
            Get
                Return New PointF(nX, nY)
            End Get
        End Property
        Public Overrides Sub Move(ByVal x As Single, ByVal y As Single)
            nX += x : nY += y
            ' Unlike the X and Y setters, the event here carries the new coordinates.
            RaiseEvent onValueChanged(Me, nX, nY)
        End Sub
        Public Overrides Sub Draw(ByVal g As Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
            ' Drawn only when selected, as an 8-pixel red square centred on the point.
            If Show = DisplayMode.Select Then g.FillRectangle(Brushes.Red, nX * zoom - 4, nY * zoom - 4, 8, 8)
        End Sub
        '拾取框（6 像素）碰到点
        Public Overrides Function IntersectsWith(ByVal rect As RectangleF) As Boolean
            Return rect.Contains(nX, nY)
        End Function
        Public Overrides Function SurroundedBy(ByVal rect As RectangleF) As Boolean
            Return rect.Contains(nX, nY)
        End Function
    End Class

    ''' <summary>矩形框：两个对角点 StartPoint、EndPoint（Controls(0)、(1) 是它们的夹点）</summary>
    <Serializable()>
    Public Class C_Box
        Inherits BaseShape
        Public Event onSizeChanged(ByVal sender As Object)
        Public Sub New(ByVal S As PointF, ByVal E As PointF)
            Controls.Add(New C_PointF(S))
            Controls.Add(New C_PointF(E))
            ' Moving a grip through X, Y or Move makes the box raise onSizeChanged.
            AddHandler CType(Controls(0), C_PointF).onValueChanged, AddressOf PointChanged
            AddHandler CType(Controls(1), C_PointF).onValueChanged, AddressOf PointChanged
        End Sub
        Private Sub PointChanged(ByVal p As Object, ByVal fx As Single, ByVal fy As Single)
            RaiseEvent onSizeChanged(Me)
        End Sub
        Public Property StartPoint As PointF
            Get
                Return CType(Controls(0), C_PointF).Point
            End Get
            Set(ByVal value As PointF)
                ' The grip's fields are written directly so its own event stays silent, and the
                ' box raises onSizeChanged exactly once.
                CType(Controls(0), C_PointF).nX = value.X
                CType(Controls(0), C_PointF).nY = value.Y
                RaiseEvent onSizeChanged(Me)
            End Set
        End Property
        Public Property EndPoint As PointF
            Get
                Return CType(Controls(1), C_PointF).Point
            End Get
            Set(ByVal value As PointF)
                CType(Controls(1), C_PointF).nX = value.X
                CType(Controls(1), C_PointF).nY = value.Y
                RaiseEvent onSizeChanged(Me)
            End Set
        End Property
        '拖动中的对角点
        Public Property 向1点 As PointF
            Get
                Return EndPoint
            End Get
            Set(ByVal value As PointF)
                EndPoint = value
            End Set
        End Property
        Public ReadOnly Property Width As Single
            Get
                Return Rectangle.Width
            End Get
        End Property
        Public ReadOnly Property Height As Single
            Get
                Return Rectangle.Height
            End Get
        End Property
        Public ReadOnly Property Rectangle As RectangleF
            Get
                Dim S = StartPoint, E = EndPoint
                ' Corners may be in any order. S(10,5) and E(2,8) give left 2, top 5, right 10 and
                ' bottom 8, so the width is 8 and the height is 3.
                Return RectangleF.FromLTRB(Math.Min(S.X, E.X), Math.Min(S.Y, E.Y), Math.Max(S.X, E.X), Math.Max(S.Y, E.Y))
            End Get
        End Property
        Public Overrides Sub Draw(ByVal g As Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
            Dim r = Rectangle
            ' A pen width of 0 draws one pixel at any zoom. Black forces black output.
            Dim pen As New Pen(If(Black, Color.Black, If(Show = DisplayMode.Select, Color.Red, PenColor)), 0)
            g.DrawRectangle(pen, r.X * zoom, r.Y * zoom, r.Width * zoom, r.Height * zoom)
            If Show = DisplayMode.Select Then
                Controls(0).Draw(g, zoom) : Controls(1).Draw(g, zoom)
            End If
        End Sub
        '拾取框碰到边框
        Public Overrides Function IntersectsWith(ByVal rect As RectangleF) As Boolean
            Dim r = Rectangle
            ' Only the border counts as a hit. For a 0–100 box and a 6×6 hit rectangle at (50,50),
            ' the shrunk box 6–94 contains it, so the result is False. At (97,50) the result is
            ' True.
            Return r.IntersectsWith(rect) AndAlso Not RectangleF.Inflate(r, -rect.Width, -rect.Height).Contains(rect)
        End Function
        Public Overrides Function SurroundedBy(ByVal rect As RectangleF) As Boolean
            Return rect.Contains(Rectangle)
        End Function
        Public Overrides Sub Move(ByVal x As Single, ByVal y As Single)
            For Each c In Controls
                ' Each grip's Move raises its event, so the box reports onSizeChanged twice.
                c.Move(x, y)
            Next
        End Sub
    End Class

    ''' <summary>矩形（打印区域等）：同 C_Box，不带夹点的拖动</summary>
    <Serializable()>
    Public Class C_Rectangle
        Inherits C_Box
        Public Sub New()
            ' Both corners start at the origin.
            MyBase.New(PointF.Empty, PointF.Empty)
        End Sub
        Public Sub New(ByVal S As PointF, ByVal E As PointF)
            MyBase.New(S, E)
        End Sub
    End Class

    ''' <summary>直线</summary>
    <Serializable()>
    Public Class C_Line
        Inherits BaseShape
        Public Line As X_Line
        Public Sub New(ByVal S As PointF, ByVal E As PointF)
            Line = New X_Line(S, E)
        End Sub
        Public Property StartPoint As PointF
            Get
                Return Line.SPoint
            End Get
            Set(ByVal value As PointF)
                Line.SPoint = value
            End Set
        End Property
        Public Property EndPoint As PointF
            Get
                Return Line.EPoint
            End Get
            Set(ByVal value As PointF)
                Line.EPoint = value
            End Set
        End Property
        Public Overrides Sub Draw(ByVal g As Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
            ' The pen width Weight * zoom scales with the view.
            g.DrawLine(New Pen(If(Black, Color.Black, If(Show = DisplayMode.Select, Color.Red, PenColor)), Weight * zoom), Line.X1 * zoom, Line.Y1 * zoom, Line.X2 * zoom, Line.Y2 * zoom)
        End Sub
        Public Overrides Function IntersectsWith(ByVal rect As RectangleF) As Boolean
            Return Line.isIntersect(rect)
        End Function
        Public Overrides Function SurroundedBy(ByVal rect As RectangleF) As Boolean
            ' Both endpoints must lie inside.
            Return rect.Contains(Line.SPoint) And rect.Contains(Line.EPoint)
        End Function
        Public Overrides Sub Move(ByVal x As Single, ByVal y As Single)
            Line.Move(x, y)
        End Sub
    End Class

    ''' <summary>
    ''' 文字：InsertionPoint 处、高 Height、转 Angle 度；TextAlign 0 左 1 中 2 右；Trim 时去掉首尾空白。
    ''' 从 CAD 取来的文字 Update = True。
    ''' </summary>
    <Serializable()>
    Public Class CAD_Text
        Inherits BaseShape
        ''' <summary>
        ''' Writing _Text directly skips Trim, FUCase and onSetText.
        ''' </summary>
        Public _Text As String = ""
        Public Height As Single
        Public Angle As Single
        Public ObliqueAngle As Single
        Public FontName As String = "宋体"
        Public TextAlign As Integer
        Public InsertionPoint As PointF
        Public Trim As Boolean
        Public Update As Boolean
        Public FUCase As Func(Of String, String)
        Public Event onSetText(ByVal t As Object)

        Public Sub New(ByVal Text As String, ByVal Height As Single, ByVal Angle As Single, ByVal FontName As String, ByVal Align As Integer, ByVal Color As Integer, ByVal Mode As Integer)
            ' This overload takes the font name and colour in swapped positions and forwards to
            ' the main constructor.
            Me.New(Text, Height, Angle, Color, Align, FontName, Mode)
        End Sub
        Public Sub New(ByVal Text As String, ByVal Height As Single, ByVal Angle As Single, ByVal Color As Integer, ByVal Align As Integer, ByVal FontName As String, ByVal Mode As Integer)
            _Text = Text
            Me.Height = Height
            Me.Angle = Angle
            ' Nothing equals "" in a VB string comparison, so both keep the default font.
            If FontName <> "" Then Me.FontName = FontName
            TextAlign = Align
            ' Alpha is forced to 255, so &HFF0000 with alpha 0 draws as opaque red.
            PenColor = Drawing.Color.FromArgb(255, Drawing.Color.FromArgb(Color))
        End Sub

        Public Property Text As String
            Get
                Return _Text
            End Get
            Set(ByVal value As String)
                ' Trim runs first, then FUCase, which may receive Nothing. onSetText is raised
                ' only after the stored value is final.
                If Trim AndAlso value IsNot Nothing Then value = value.Trim()
                If FUCase IsNot Nothing Then value = FUCase(value)
                _Text = value
                RaiseEvent onSetText(Me)
            End Set
        End Property

        ''' <summary>文字框的中心点</summary>
        Public ReadOnly Property FocusPoint As PointF
            Get
                Dim b = GetBounds()
                Return New PointF(b.X + b.Width / 2, b.Y + b.Height / 2)
            End Get
        End Property

        Private Function GetPath() As GraphicsPath
            ' The width is estimated at 0.7 × Height per character, with at least one character.
            ' "KL1" at height 300 gives 630.
            Dim w As Single = Math.Max(1, Len(_Text)) * Height * 0.7F
            ' TextAlign 0, 1 and 2 give x = 0, -w/2 and -w, which anchor the left, centre or right
            ' at the insertion point.
            Dim x As Single = -w * TextAlign / 2
            Dim gp As New GraphicsPath
            gp.AddRectangle(New RectangleF(x, 0, w, Height))
            Dim m As New Matrix
            m.Translate(InsertionPoint.X, InsertionPoint.Y)
            ' Matrix.Rotate prepends, so the box is rotated about the origin first and then moved
            ' to InsertionPoint.
            m.Rotate(Angle)
            gp.Transform(m)
            Return gp
        End Function
        Public Function GetBounds() As RectangleF
            Return GetPath().GetBounds()
        End Function

        Public Overrides Sub Draw(ByVal g As Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
            ' Raised before the empty and size check, so the holder can position the text even
            ' when it is not drawn.
            RaiseEvent FistDrawText(Me)
            ' Skipped when the text is empty or less than half a pixel tall.
            If _Text = "" Or Height * zoom < 0.5 Then Return
            Dim c = If(Black, Color.Black, If(Show = DisplayMode.Select, Color.Red, PenColor))
            ' A circle of diameter 2 × Height, centred half a height from the insertion point.
            If Format(1) = 1 Then g.DrawEllipse(New Pen(c, 0), (InsertionPoint.X - Height) * zoom, (InsertionPoint.Y - Height / 2) * zoom, Height * 2 * zoom, Height * 2 * zoom)
            ' The saved state is restored at the end so the flip and rotation do not leak into
            ' later shapes.
            Dim st = g.Save()
            g.TranslateTransform(InsertionPoint.X * zoom, InsertionPoint.Y * zoom)
            g.RotateTransform(Angle)
            g.ScaleTransform(1, -1)
            ' TextAlign casts to Near, Center or Far, matching GetPath. LineAlignment Far places
            ' the text's bottom edge at the insertion point.
            Dim sf As New StringFormat With {.Alignment = TextAlign, .LineAlignment = StringAlignment.Far}
            g.DrawString(_Text, New Font(FontName, Height * zoom, GraphicsUnit.Pixel), New SolidBrush(c), 0, 0, sf)
            g.Restore(st)
        End Sub
        Public Overrides Function IntersectsWith(ByVal rect As RectangleF) As Boolean
            ' The rotated outline is stored in AreaPath before AreaRegion is tested, so a rotated
            ' text is hit on its box rather than its axis-aligned bounds.
            AreaPath = GetPath()
            Return AreaRegion.IsVisible(rect)
        End Function
        Public Overrides Function SurroundedBy(ByVal rect As RectangleF) As Boolean
            Return rect.Contains(GetBounds())
        End Function
        Public Overrides Sub Move(ByVal x As Single, ByVal y As Single)
            ' InsertionPoint is a field, so its members can be changed in place.
            InsertionPoint.X += x : InsertionPoint.Y += y
        End Sub

        ''' <summary>就地编辑的文本框：Tag 是本文字，失去焦点时写回</summary>
        Public Function GetTextBox() As TextBox
            Dim tb As New TextBox With {.Tag = Me, .Text = _Text, .BackColor = Color.Black, .ForeColor = Color.Red, .BorderStyle = BorderStyle.None, .Multiline = Multiline}
            AddHandler tb.LostFocus, Sub(s As Object, e As EventArgs)
                                         ' Writing back through Text applies Trim, FUCase and
                                         ' onSetText. The box is then disposed.
                                         Text = tb.Text
                                         tb.Dispose()
                                     End Sub
            Return tb
        End Function
        ''' <summary>把文本框放到文字在画布上的位置（Film.SetControl 调用）</summary>
        Public Sub SetControl(ByVal control As Control, ByVal cad As Chameleon.Film)
            Dim b = GetBounds()
            ' The font is at least 6 pixels tall.
            control.Font = New Font(FontName, Math.Max(6, Height * cad.Zoom), GraphicsUnit.Pixel)
            control.Location = cad.GetFromPoint(b.X, b.Bottom)
            ' The width is at least 40 pixels, with a 10-pixel margin.
            control.Width = Math.Max(40, b.Width * cad.Zoom + 10)
        End Sub

        '输出代码：CAD 的 text 命令
        Public Function Lisp(ByVal nx As Single, ByVal ny As Single, ByVal TTY As String) As String
            Dim q = ControlChars.Quote
            ' With "KL1" at (100,200), nx 10, ny 0, TTY "Standard", height 300 and angle 0, this
            ' gives (command "text" "S" "Standard" "110,200" 300 0 "KL1").
            Return "(command " & q & "text" & q & " " & q & "S" & q & " " & q & TTY & q & " " & q & (InsertionPoint.X + nx) & "," & (InsertionPoint.Y + ny) & q & " " & Height & " " & Angle & " " & q & _Text & q & ")"
        End Function
    End Class
End Namespace
