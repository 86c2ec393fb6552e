' Defines drawable shapes derived from BaseShape: a polyline, a text label, a two-point line, and
' the grip handle used to edit them. Each shape keeps its coordinates unscaled and multiplies them
' by the zoom argument only while drawing, so Move and grip edits work on unscaled values.
' Selection goes through Pickup, which tests a rectangle against segments or the text outline and
' refuses locked shapes when isOpen is set. Grip editing starts with GetGripPoints, which hands
' out GPoint handles tagged with an index. GPoint.Move then shifts the handle and calls
' MoveGripPointsAt on its owning shape with the same index. Text is edited in place through a
' TextBox whose LostFocus handler writes the text back to the shape and disposes the box.
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.ComponentModel
Imports Chameleon.SShape

''' <summary>
''' Polyline built from an ordered point list; when Closed is set, an extra segment from the last
''' point back to the first is used for drawing and hit testing.
''' </summary>
<Serializable()> _
Public Class Y_LineS
    Inherits BaseShape
    ''' <summary>
    ''' Order matters: consecutive entries form segments, and grip indices from GetGripPoints are
    ''' positions in this list.
    ''' </summary>
    Public PointS As New List(Of PointF)
    Public Closed As Boolean
    Public Sub Add(ByVal X As Single, ByVal Y As Single)
        Add(New PointF(X, Y))
    End Sub
    Public Sub Add(ByVal Pt As PointF)
        PointS.Add(Pt)
    End Sub
    ''' <summary>
    ''' Default property, so a shape can be indexed directly as shape(i); out-of-range i throws as
    ''' List indexing does.
    ''' </summary>
    Default Public ReadOnly Property Point(ByVal i As Integer) As PointF
        Get
            Return PointS.Item(i)
        End Get
    End Property

    ''' <summary>
    ''' Takes the maximum of each axis separately, so the result need not be a stored point: (0,5)
    ''' and (3,1) give (3,5). Max on an empty list throws InvalidOperationException.
    ''' </summary>
    Public Overrides Function MaxPoint() As System.Drawing.PointF
        Dim mx As Single = PointS.Max(Function(pt) pt.X)
        Dim my As Single = PointS.Max(Function(pt) pt.Y)
        Return New PointF(mx, my)
    End Function
    ''' <summary>
    ''' Lower corner taken per axis in the same way: (0,5) and (3,1) give (0,1); an empty list
    ''' throws.
    ''' </summary>
    Public Overrides Function MinPoint() As System.Drawing.PointF
        Dim mx As Single = PointS.Min(Function(pt) pt.X)
        Dim my As Single = PointS.Min(Function(pt) pt.Y)
        Return New PointF(mx, my)
    End Function

    ''' <summary>
    ''' Hidden from the property grid and rebuilt on every read. N points give N-1 segments, or N
    ''' when Closed; fewer than two points give an empty list.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property LineS() As List(Of X_LineF)
        Get
            Dim retLines As New List(Of X_LineF)
            If PointS.Count > 1 Then
                For i As Integer = 0 To PointS.Count - 2
                    retLines.Add(New X_LineF(PointS(i), PointS(i + 1)))
                Next
                If Closed Then
                    retLines.Add(New X_LineF(PointS.Last, PointS.First))
                End If
            End If
            Return retLines
        End Get
    End Property
    ''' <summary>
    ''' Returns a scaled copy; PointF is a structure, so changing pt leaves PointS untouched. With
    ''' Z=2, (1.5,3) becomes (3,6).
    ''' </summary>
    ReadOnly Property PointArray(Optional ByVal Z As Single = 1) As PointF()
        Get
            ' The upper bound is Count-1, so zero points yield an empty array rather than an
            ' error.
            Dim ret(PointS.Count - 1) As PointF
            For i As Integer = 0 To PointS.Count - 1
                Dim pt As PointF = PointS(i)
                pt.X = pt.X * Z
                pt.Y = pt.Y * Z
                ret(i) = pt
            Next
            Return ret
        End Get
    End Property

    ''' <summary>
    ''' The List indexer returns a copy of the structure, so each entry is replaced with a new
    ''' PointF instead of being changed in place; the base Move runs afterwards.
    ''' </summary>
    Public Overrides Sub Move(ByVal x As Single, ByVal y As Single)
        For i As Integer = 0 To PointS.Count - 1
            PointS(i) = New PointF(PointS(i).X + x, PointS(i).Y + y)
        Next
        MyBase.Move(x, y)
    End Sub
    ''' <summary>
    ''' DrawPolygon and DrawLines need at least two points; Draw checks the count before calling
    ''' this.
    ''' </summary>
    Public Overloads Sub Draw2(ByVal g As Graphics, ByVal zoom As Single, ByVal newPen As Pen)
        If Closed Then
            g.DrawPolygon(newPen, PointArray(zoom))
        Else
            g.DrawLines(newPen, PointArray(zoom))
        End If
    End Sub

    ''' <summary>
    ''' Normal and Edit both draw with the same solid pen, and any other Show value draws nothing.
    ''' Pen width scales with zoom: Weight 2 at zoom 1.5 gives 3.
    ''' </summary>
    Public Overrides Sub Draw(ByVal g As Graphics, ByVal zoom As Single)
        If PointS.Count > 1 Then
            Select Case Show
                Case DrawType.Normal
                    Using p As New Pen(Color, Weight * zoom)
                        Draw2(g, zoom, p)
                    End Using
                Case DrawType.Edit
                    Using p As New Pen(Color, Weight * zoom)
                        Draw2(g, zoom, p)
                    End Using
            End Select
        End If
    End Sub
    ''' <summary>
    ''' A locked shape is refused only when isOpen is true, and a shape in Hit state is never
    ''' picked. Returns True at the first segment that meets rect.
    ''' </summary>
    Public Overrides Function Pickup(ByVal rect As RectangleF, ByVal isOpen As Boolean) As Boolean
        If isOpen And Lock Then Return False
        If Show <> DrawType.Hit And PointS.Count > 1 Then
            ' LineS is computed, so each access inside this loop builds a fresh segment list.
            For i As Integer = 0 To LineS.Count - 1
                Pickup = LineS(i).isIntersect(rect)
                If Pickup Then Exit Function
            Next
        End If
    End Function
    ''' <summary>
    ''' One grip per vertex, with the vertex index stored as Item so that GPoint.Move can route back
    ''' to MoveGripPointsAt.
    ''' </summary>
    Public Overrides Sub GetGripPoints(ByRef list As System.Collections.Generic.List(Of GPoint))
        For i As Integer = 0 To PointS.Count - 1
            list.Add(New GPoint(Me, i, PointS(i).X, PointS(i).Y))
        Next
    End Sub
    ''' <summary>
    ''' nX and nY are offsets, not absolute coordinates; they are added to the vertex at index i.
    ''' </summary>
    Public Overrides Sub MoveGripPointsAt(ByVal i As Integer, ByVal nX As Single, ByVal nY As Single)
        PointS(i) = New PointF(PointS(i).X + nX, PointS(i).Y + nY)
    End Sub
End Class

''' <summary>
''' Text label anchored at InPoint; Draw and SetAreaPath both flip the y axis and rotate by Angle
''' around that anchor.
''' </summary>
<Serializable()> _
Public Class Y_Text
    Inherits BaseShape
    Public InPoint As PointF
    ''' <summary>
    ''' Public backing field; writing it directly skips FUCase and onTextChanged, which only the
    ''' Text setter applies.
    ''' </summary>
    Public _Text As String = ""
    Private _Height As Single = 12.0!
    Private _Angle As Single = 0.0!
    Private _FontStyle As System.Drawing.FontStyle = System.Drawing.FontStyle.Regular
    Private _FontName As String = Global.Chameleon.My.Resources.fontName
    ''' <summary>
    ''' Format(0) is read by Vment and used as StringFormat.Alignment; Format(1) is read by Hment
    ''' and used as LineAlignment. SetAreaPath treats 1 as centred and 2 as far.
    ''' </summary>
    Public Format() As Integer = {0, 0}
    Public TipText As String
    Public Multiline As Boolean = False
    ''' <summary>
    ''' Optional transform applied to every value assigned through Text before it is stored.
    ''' </summary>
    Public FUCase As Func(Of String, String)
    Public Event onTextChanged(ByVal serder As Object)
    ''' <summary>
    ''' When set, its InPoint is added to this label's InPoint in SetControl, so the editor is
    ''' placed relative to that block.
    ''' </summary>
    Public ModPoint As Y_Block

    ''' <summary>
    ''' Converts between TextFontStyle and the stored FontStyle on each get and set.
    ''' </summary>
    <Category("外观")> _
    <DisplayName("样式"), DescriptionAttribute("文字的字体样式")> _
    Public Property FontStyle() As TextFontStyle
        Get
            Return _FontStyle
        End Get
        Set(ByVal value As TextFontStyle)
            _FontStyle = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by Format(0), which StringFormat applies as horizontal Alignment.
    ''' </summary>
    <Category("外观")> _
   <DisplayName("水平对齐"), DescriptionAttribute("文字水平对齐方式")> _
    Public Property Vment() As TextVAlignment
        Get
            Return Format(0)
        End Get
        Set(ByVal value As TextVAlignment)
            Format(0) = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by Format(1), which StringFormat applies as LineAlignment.
    ''' </summary>
    <Category("外观")> _
  <DisplayName("垂直对齐"), DescriptionAttribute("文字垂直对齐方式")> _
    Public Property Hment() As TextHAlignment
        Get
            Return Format(1)
        End Get
        Set(ByVal value As TextHAlignment)
            Format(1) = value
        End Set
    End Property
    <Category("外观")> _
   <DisplayName("字体名称"), DescriptionAttribute("显示的字体名称")> _
    Public Property FontName() As String
        Get
            Return _FontName
        End Get
        Set(ByVal value As String)
            _FontName = value
        End Set
    End Property
    <Category("外观")> _
    <DisplayName("角度"), DescriptionAttribute("文字的旋转角度")> _
    Public Property Angle() As Single
        Get
            Return _Angle
        End Get
        Set(ByVal value As Single)
            _Angle = value
        End Set
    End Property
    <Category("外观")> _
    <DisplayName("高度"), DescriptionAttribute("文字的高度")> _
 Public Property Height() As Single
        Get
            Return _Height
        End Get
        Set(ByVal value As Single)
            _Height = value
        End Set
    End Property
    ''' <summary>
    ''' The setter passes the value through FUCase when present and raises onTextChanged even if the
    ''' text is unchanged.
    ''' </summary>
    <Category("外观")> _
<DisplayName("文本"), DescriptionAttribute("显示的文本")> _
    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal value As String)
            If FUCase IsNot Nothing Then
                _Text = FUCase(value)
            Else
                _Text = value
            End If
            RaiseEvent onTextChanged(Me)
        End Set
    End Property

    ''' <summary>
    ''' A new StringFormat is built on every read; Draw disposes each one through Using.
    ''' </summary>
    <Browsable(False)> _
     ReadOnly Property StringFormat() As StringFormat
        Get
            Dim sf As New StringFormat
            sf.Alignment = Format(0)
            sf.LineAlignment = Format(1)
            Return sf
        End Get
    End Property
    ''' <summary>
    ''' Builds the hit region: measures the text, offsets a rectangle from the origin by alignment,
    ''' then flips y, translates to InPoint and rotates by Angle, matching Draw. Empty text is
    ''' measured using a resource string so the label still has area.
    ''' </summary>
    Private Function SetAreaPath() As GraphicsPath
        Dim GP As GraphicsPath
        Dim textRect As Rectangle
        Dim nMatrix As Matrix
        Dim TStr As String = If(Text = "", Global.Chameleon.My.Resources.Width, Text)
        Dim size As SizeF
        Using mf As New Drawing.Font(FontName, Height, _FontStyle)
            size = TextRenderer.MeasureText(TStr, mf)
        End Using
        Dim X As Single = 0
        Dim Y As Single = 0
        ' With a measured width of 40, centred (1) gives X=-20, spanning -20..20 around the
        ' anchor; far (2) gives X=-40, spanning -40..0.
        If Format(0) = 1 Then
            X -= size.Width / 2
        End If
        If Format(0) = 2 Then
            X -= size.Width
        End If

        If Format(1) = 1 Then
            Y -= size.Height / 2
        End If
        If Format(1) = 2 Then
            Y -= size.Height
        End If

        ' Rectangle takes integers, so the Single offsets and sizes are converted here.
        textRect = New Rectangle(X, Y, size.Width, size.Height)
        GP = New GraphicsPath
        GP.AddRectangle(textRect)

        ' The -1 term flips the y axis and the last two terms translate to InPoint. Rotate
        ' prepends by default, so the rotation applies in the label's own frame before the flip
        ' and translation.
        nMatrix = New Matrix(1, 0, 0, -1, InPoint.X, InPoint.Y)
        nMatrix.Rotate(Angle)
        GP.Transform(nMatrix)
        Return GP
    End Function

    ''' <summary>
    ''' Moves the origin to the zoomed anchor, flips y so the text reads upright, rotates, draws at
    ''' the origin, then undoes the three transforms in reverse order.
    ''' </summary>
    Public Overrides Sub Draw(ByVal g As System.Drawing.Graphics, ByVal z As Single)
        Dim IntX As Single = InPoint.X * z
        Dim IntY As Single = InPoint.Y * z

        g.TranslateTransform(IntX, IntY)
        g.ScaleTransform(1, -1)
        g.RotateTransform(Angle)
        Select Case Show
            Case DrawType.Normal
                ' Font size scales with zoom: Height 12 at zoom 2 draws at 24.
                Using f As New Drawing.Font(FontName, Height * z, _FontStyle), b As New SolidBrush(Color), sf As Drawing.StringFormat = StringFormat
                    g.DrawString(_Text, f, b, 0.0!, 0.0!, sf)
                End Using
            Case DrawType.Edit
                ' In Edit mode, an empty label shows TipText in HotPink as a placeholder;
                ' otherwise the text is drawn in red.
                If TipText <> "" And Text = "" Then
                    Using f As New Drawing.Font(FontName, Height * z, _FontStyle), b As New SolidBrush(Drawing.Color.HotPink), sf As Drawing.StringFormat = StringFormat
                        g.DrawString(TipText, f, b, 0.0!, 0.0!, sf)
                    End Using
                Else
                    Using f As New Drawing.Font(FontName, Height * z, _FontStyle), b As New SolidBrush(Drawing.Color.Red), sf As Drawing.StringFormat = StringFormat
                        g.DrawString(_Text, f, b, 0.0!, 0.0!, sf)
                    End Using
                End If
        End Select
        ' Reverse order restores g; without it, later shapes would be drawn in this label's
        ' rotated and flipped frame.
        g.RotateTransform(-Angle)
        g.ScaleTransform(1, -1)
        g.TranslateTransform(-IntX, -IntY)
    End Sub
    ''' <summary>
    ''' Hits when any part of rect lies inside the rotated text rectangle; the lock and Hit rules
    ''' match the other shapes.
    ''' </summary>
    Public Overrides Function Pickup(ByVal rect As RectangleF, ByVal isOpen As Boolean) As Boolean
        If isOpen And Lock Then Return False
        If Show <> DrawType.Hit Then
            Using gp As GraphicsPath = SetAreaPath()
                If gp Is Nothing Then Return False
                Using pathFillRegion As New Region(gp)
                    Return pathFillRegion.IsVisible(rect)
                End Using
            End Using
        End If
        Return False
    End Function
    ''' <summary>
    ''' Only the anchor moves, because SetAreaPath derives the outline from InPoint on each call.
    ''' </summary>
    Public Overrides Sub Move(ByVal nX As Single, ByVal nY As Single)
        InPoint.X += nX
        InPoint.Y += nY
        MyBase.Move(nX, nY)
    End Sub
    ''' <summary>
    ''' Places an editing control over the label in screen pixels. Measures the text at the current
    ''' zoom, converts the anchor plus any ModPoint offset with cad.GetFromPoint, then shifts the
    ''' control for alignment.
    ''' </summary>
    Public Sub SetControl(ByVal control As Control, ByVal cad As Film)
        control.Font = New System.Drawing.Font(FontName, Height * cad.Zoom)
        Dim size As SizeF
        Using g As System.Drawing.Graphics = control.CreateGraphics(), mf As New System.Drawing.Font(FontName, Height * cad.Zoom)
            ' Measures the control's text with the resource string appended, so the width includes
            ' that extra text.
            size = g.MeasureString(control.Text & Global.Chameleon.My.Resources.Width, mf)
        End Using
        Dim CX = InPoint.X
        Dim CY = InPoint.Y
        If Not ModPoint Is Nothing Then
            CX += ModPoint.InPoint.X
            CY += ModPoint.InPoint.Y
        End If
        Dim SC As PointF = cad.GetFromPoint(CX, CY)
        Dim Q As Single = 0
        ' With a measured width of 80, right alignment puts Left at SC.X-80 and centred alignment
        ' at SC.X-40.
        If Format(0) = TextVAlignment.右 Then
            Q = size.Width
        End If
        If Format(0) = TextVAlignment.中 Then
            Q = size.Width / 2
        End If
        control.Left = SC.X - Q
        ' Only Format(1)=1 raises the top by half the height; other values keep the top at the
        ' anchor's screen y.
        control.Top = If(Format(1) = 1, SC.Y - size.Height / 2, SC.Y)
        control.Width = size.Width + 5
        control.Height = size.Height
    End Sub
    ''' <summary>
    ''' Creates an in-place editor filled with Text. Tag holds this shape so the LostFocus handler
    ''' can write back. The font uses the unzoomed Height, and SetControl later applies the zoomed
    ''' font.
    ''' </summary>
    Public Function GetTextBox() As System.Windows.Forms.TextBox
        Dim text_box As New TextBox
        text_box.Tag = Me
        text_box.Text = Text
        text_box.Font = New System.Drawing.Font(FontName, Height, _FontStyle)
        text_box.BackColor = System.Drawing.Color.Black
        text_box.ForeColor = System.Drawing.Color.Red
        text_box.BorderStyle = System.Windows.Forms.BorderStyle.None
        text_box.TextAlign = If(Format(0) = TextVAlignment.右, HorizontalAlignment.Right, _
            If(Format(0) = TextVAlignment.中, HorizontalAlignment.Center, HorizontalAlignment.Left))
        text_box.Multiline = Multiline
        AddHandler text_box.TextChanged, AddressOf TextBox_TextChanged
        AddHandler text_box.LostFocus, AddressOf TextBox_LostFocus
        Return text_box
    End Function
    ''' <summary>
    ''' Resizes the box as text is typed, adding 5 pixels of width as SetControl does.
    ''' </summary>
    Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim TB As TextBox = sender
        Dim size As SizeF = TextRenderer.MeasureText(TB.Text & Global.Chameleon.My.Resources.Width, TB.Font)
        TB.Width = Convert.ToInt32(size.Width + 5)
        TB.Height = Convert.ToInt32(size.Height)
    End Sub
    ''' <summary>
    ''' Commits the edit: returns the shape to Normal and assigns through Text, so FUCase and
    ''' onTextChanged run. Disposing the box makes each editor single-use.
    ''' </summary>
    Private Sub TextBox_LostFocus(ByVal sender As Object, ByVal e As EventArgs)
        Dim TB As TextBox = sender
        Dim Texts As Y_Text = TB.Tag
        Texts.Show = DrawType.Normal
        Texts.Text = TB.Text
        TB.Dispose()
    End Sub
    ''' <summary>
    ''' Both bounds collapse to the anchor, so the text's extent is not included.
    ''' </summary>
    Public Overrides Function MaxPoint() As System.Drawing.PointF
        Return InPoint
    End Function
    Public Overrides Function MinPoint() As System.Drawing.PointF
        Return InPoint
    End Function
End Class

''' <summary>
''' Grip handle holding a position copy, its owning shape and an owner-defined index.
''' </summary>
<Serializable()> _
Public Class GPoint
    ''' <summary>
    ''' Index meaning is set by the owner: vertex index for Y_LineS, 0 or 1 for Y_Line's start or
    ''' end.
    ''' </summary>
    Public Item As Integer
    Public Entity As BaseShape
    Public X As Single
    Public Y As Single
    Public Sub New(ByVal e As BaseShape, ByVal i As Integer, ByVal nx As Single, ByVal ny As Single)
        Entity = e
        Item = i
        X = nx
        Y = ny
    End Sub
    Property Point() As PointF
        Get
            Return New PointF(X, Y)
        End Get
        Set(ByVal Value As PointF)
            X = Value.X
            Y = Value.Y
        End Set
    End Property
    ''' <summary>
    ''' Draws a fixed 10-pixel square centred on the zoomed point; its size does not scale with
    ''' zoom.
    ''' </summary>
    Sub Draw(ByVal g As Graphics, ByVal z As Single)
        Using b As New SolidBrush(Drawing.Color.Blue), p As New Pen(Drawing.Color.Yellow, 0)
            g.FillRectangle(b, X * z - 5, Y * z - 5, 10, 10)
            g.DrawRectangle(p, X * z - 5, Y * z - 5, 10, 10)
        End Using
    End Sub
    ''' <summary>
    ''' rect is compared with the unzoomed X and Y, so callers pass it in the same unscaled units.
    ''' </summary>
    Public Function Pickup(ByVal rect As RectangleF) As Boolean
        Return rect.Contains(X, Y)
    End Function
    ''' <summary>
    ''' Updates this copy and forwards the same offset to the owner so both stay in step.
    ''' </summary>
    Public Sub Move(ByVal nX As Single, ByVal nY As Single)
        X = X + nX
        Y = Y + nY
        Entity.MoveGripPointsAt(Item, nX, nY)
    End Sub

End Class


''' <summary>
''' Straight segment stored as four private coordinates.
''' </summary>
<Serializable()> _
Public Class Y_Line
    Inherits BaseShape
    Private X1 As Single
    Private Y1 As Single
    Private X2 As Single
    Private Y2 As Single

    ''' <summary>
    ''' A new X_LineF is built on every read, so changing it does not affect the shape.
    ''' </summary>
    <Browsable(False)> _
     Public ReadOnly Property Line() As X_LineF
        Get
            Return New X_LineF(X1, Y1, X2, Y2)
        End Get
    End Property

    <Browsable(False)> _
     Public Property SPoint() As PointF
        Get
            Return New PointF(X1, Y1)
        End Get
        Set(ByVal Value As PointF)
            X1 = Value.X
            Y1 = Value.Y
        End Set
    End Property

    <Browsable(False)> _
     Public Property EPoint() As PointF
        Get
            Return New PointF(X2, Y2)
        End Get
        Set(ByVal Value As PointF)
            X2 = Value.X
            Y2 = Value.Y
        End Set
    End Property
    Public Sub New(ByVal pt1 As PointF, ByVal pt2 As PointF)
        SPoint = pt1
        EPoint = pt2
    End Sub
    Public Sub New(ByVal nX1 As Single, ByVal nY1 As Single, ByVal nX2 As Single, ByVal nY2 As Single)
        X1 = nX1
        Y1 = nY1
        X2 = nX2
        Y2 = nY2
    End Sub
    ''' <summary>
    ''' Bounding corners taken per axis from the two endpoints.
    ''' </summary>
    Public Overrides Function MaxPoint() As System.Drawing.PointF
        Dim mx As Single = Math.Max(X1, X2)
        Dim my As Single = Math.Max(Y1, Y2)
        Return New PointF(mx, my)
    End Function
    Public Overrides Function MinPoint() As System.Drawing.PointF
        Dim mx As Single = Math.Min(X1, X2)
        Dim my As Single = Math.Min(Y1, Y2)
        Return New PointF(mx, my)
    End Function
    ''' <summary>
    ''' A width-0 pen draws one pixel wide at any zoom; Edit mode dashes the line with the pattern
    ''' {3,3}.
    ''' </summary>
    Public Overrides Sub Draw(ByVal g As System.Drawing.Graphics, ByVal z As Single)
        Select Case Show
            Case DrawType.Normal
                Dim Pen As New Pen(Color, 0)
                g.DrawLine(Pen, X1 * z, Y1 * z, X2 * z, Y2 * z)
                Pen.Dispose()
            Case DrawType.Edit
                Dim Pen As New Pen(Color, 0)
                Pen.DashStyle = Drawing2D.DashStyle.Custom
                Pen.DashPattern = New Single() {3, 3}
                g.DrawLine(Pen, X1 * z, Y1 * z, X2 * z, Y2 * z)
                Pen.Dispose()
        End Select
    End Sub
    ''' <summary>
    ''' Same lock and Hit rules as the polyline, tested against the single segment.
    ''' </summary>
    Public Overrides Function Pickup(ByVal rect As RectangleF, ByVal isOpen As Boolean) As Boolean
        If isOpen And Lock Then Return False
        If Show <> DrawType.Hit Then Return Line.isIntersect(rect)
        Return False
    End Function

    Public Overrides Sub Move(ByVal nX As Single, ByVal nY As Single)
        X1 += nX
        Y1 += nY
        X2 += nX
        Y2 += nY

        MyBase.Move(nX, nY)
    End Sub
    ''' <summary>
    ''' Grip 0 is the start point and grip 1 is the end point.
    ''' </summary>
    Public Overrides Sub GetGripPoints(ByRef list As System.Collections.Generic.List(Of GPoint))
        list.Add(New GPoint(Me, 0, X1, Y1))
        list.Add(New GPoint(Me, 1, X2, Y2))
    End Sub
    ''' <summary>
    ''' Any index other than 0 moves the end point.
    ''' </summary>
    Public Overrides Sub MoveGripPointsAt(ByVal i As Integer, ByVal nX As Single, ByVal nY As Single)
        If i = 0 Then
            X1 += nX
            Y1 += nY
        Else
            X2 += nX
            Y2 += nY
        End If
    End Sub
End Class
