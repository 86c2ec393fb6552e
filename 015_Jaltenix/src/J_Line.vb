' Wraps an X_Line as a serializable CAD shape, so the editor can draw, move, hit-test and export a
' straight segment. Every coordinate property and geometric query forwards to the shared Line
' field or to Geometry. Draw picks a pen style from the current display mode and scales the
' endpoints by zoom. AutoCAD_Draw and Lisp export the same endpoints, shifted by a caller-supplied
' offset, to a late-bound model space or to a command string.
Imports CadApplication

<Serializable()>
Public Class J_Line
    Inherits CadApplication.CADDraw.BaseShape
    ''' <summary>
    ''' Every member below reads or writes this one object, so whatever holds a reference to it sees
    ''' the shape's edits.
    ''' </summary>
    Public Line As X_Line
    Public Tag1 As Object
    Public Tag2 As Object
    ''' <summary>
    ''' The three constructors differ only in how Line is obtained: taken as given, or built from
    ''' two points or four coordinates.
    ''' </summary>
    Sub New(ByVal L As X_Line)
        Line = L
    End Sub
    Sub New(ByVal S As PointF, ByVal E As PointF)
        Line = New X_Line(S, E)
    End Sub
    Sub New(ByVal nX1 As Single, ByVal nY1 As Single, ByVal nX2 As Single, ByVal nY2 As Single)
        Line = New X_Line(nX1, nY1, nX2, nY2)
    End Sub
    ''' <summary>
    ''' Setting one coordinate changes only that coordinate of Line; the other endpoint stays where
    ''' it was.
    ''' </summary>
    Public Property X1 As Single
        Get
            X1 = Line.X1
        End Get
        Set(value As Single)
            Line.X1 = value
        End Set
    End Property
    Public Property X2 As Single
        Get
            X2 = Line.X2
        End Get
        Set(value As Single)
            Line.X2 = value
        End Set
    End Property
    Public Property Y1 As Single
        Get
            Y1 = Line.Y1
        End Get
        Set(value As Single)
            Line.Y1 = value
        End Set
    End Property

    Public Property Y2 As Single
        Get
            Y2 = Line.Y2
        End Get
        Set(value As Single)
            Line.Y2 = value
        End Set
    End Property
    Public Property SPoint As PointF
        Get
            SPoint = Line.SPoint

        End Get
        Set(value As PointF)
            Line.SPoint = value

        End Set
    End Property

    Public Property EPoint As PointF
        Get
            EPoint = Line.EPoint

        End Get
        Set(value As PointF)
            Line.EPoint = value

        End Set
    End Property
    ''' <summary>
    ''' Offset and the Move override both forward to Line.Offset, so either call shifts the segment
    ''' the same way.
    ''' </summary>
    Public Sub Offset(x As Single, y As Single)
        Line.Offset(x, y)
    End Sub
    Public Overrides Sub Move(x As Single, y As Single)
        Line.Offset(x, y)
    End Sub
    Public ReadOnly Property Length As Single
        Get
            Return Line.Length
        End Get
    End Property
    Public ReadOnly Property Middle As PointF
        Get
            Return Line.Middle
        End Get
    End Property
    Public ReadOnly Property MaxPoint As System.Drawing.PointF
        Get
            Return Line.MaxPoint
        End Get
    End Property
    Public ReadOnly Property MinPoint As System.Drawing.PointF
        Get
            Return Line.MinPoint
        End Get
    End Property
    ''' <summary>
    ''' The J_Line overloads pass the other shape's Line, so a J_Line and its wrapped X_Line give
    ''' the same result.
    ''' </summary>
    Public Function isIntersect(ByVal line2 As J_Line) As Integer 'line1相对line2的位置
        Return Geometry.isIntersect(Line, line2.Line)
    End Function
    Public Function isIntersect(ByVal line2 As X_Line) As Integer 'line1相对line2的位置
        Return Geometry.isIntersect(Line, line2)
    End Function
    Public Function IntersectPt(ByVal line2 As J_Line) As PointF
        Return Geometry.IntersectPt(Line, line2.Line)
    End Function

    Public Function IntersectPt(ByVal line2 As X_Line) As PointF
        Return Geometry.IntersectPt(Line, line2)
    End Function
    ''' <summary>
    ''' Unlike IntersectsWith, this does not check the display mode, so it reports hits even for
    ''' hidden lines.
    ''' </summary>
    Public Function isIntersect(rect As System.Drawing.RectangleF) As Boolean
        Return Geometry.isIntersect(Line, rect)
    End Function

    ''' <summary>
    ''' Endpoints are multiplied by zoom, so with zoom 2 the point (10,5) is drawn at (20,10). Modes
    ''' without a case, such as Deselect, draw nothing.
    ''' </summary>
    Public Overrides Sub Draw(ByVal g As System.Drawing.Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
        Select Case CType(Show, CADDraw.DisplayMode)

            Case CADDraw.DisplayMode.Normal

                ' A width-0 pen draws one device pixel wide at any zoom.
                Using pn0 As Pen = New Pen(PenColor, 0)
                    g.DrawLine(pn0, X1 * zoom, Y1 * zoom, X2 * zoom, Y2 * zoom)
                End Using
            Case CADDraw.DisplayMode.Deselect


            ' The thick solid stroke goes first and the black dashes (3 on, 3 off) are drawn over
            ' it. In the reverse order the thick stroke would cover the dashes.
            Case CADDraw.DisplayMode.Select
                Dim pn As Pen = New Pen(PenColor, 3)
                pn.DashStyle = Drawing2D.DashStyle.Solid
                g.DrawLine(pn, X1 * zoom, Y1 * zoom, X2 * zoom, Y2 * zoom)
                Dim pn1 As Pen = New Pen(Color.Black, 1)
                pn1.DashStyle = Drawing2D.DashStyle.Custom
                pn1.DashPattern = New Single() {3, 3}
                g.DrawLine(pn1, X1 * zoom, Y1 * zoom, X2 * zoom, Y2 * zoom)
                pn.Dispose()
                pn1.Dispose()

            ' Magnify and DarkenAndHighLight give the same white dashed line.
            Case CADDraw.DisplayMode.Magnify
                Dim pn As Pen = New Pen(Color.White, 1)
                pn.DashStyle = Drawing2D.DashStyle.Custom
                pn.DashPattern = New Single() {3, 3}
                g.DrawLine(pn, X1 * zoom, Y1 * zoom, X2 * zoom, Y2 * zoom)
                pn.Dispose()
            Case CADDraw.DisplayMode.DarkenAndHighLight
                Dim pn As Pen = New Pen(Color.White, 1)
                pn.DashStyle = Drawing2D.DashStyle.Custom
                pn.DashPattern = New Single() {3, 3}
                g.DrawLine(pn, X1 * zoom, Y1 * zoom, X2 * zoom, Y2 * zoom)
                pn.Dispose()
        End Select
    End Sub

    Overrides Function IntersectsWith(ByVal rect As RectangleF) As [Boolean]
        ' A hidden line never matches, so rectangle selection passes over it.
        If Show = CADDraw.DisplayMode.Hide Then Return False
        Return Geometry.isIntersect(Line, rect)
    End Function
    ''' <summary>
    ''' The start point is tested first, so if the box holds both ends, SPoint wins. Nothing means
    ''' neither end is inside.
    ''' </summary>
    Overrides Function FindPoint(ByVal box As System.Drawing.RectangleF) As Object
        If box.Contains(SPoint) Then
            Return SPoint
        ElseIf box.Contains(EPoint) Then
            Return EPoint
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' The point argument is ignored, so the segment's midpoint comes back whatever is passed.
    ''' </summary>
    Overrides Function FindMiddlePt(ByVal pot As System.Drawing.PointF) As Nullable(Of PointF)
        Return Middle
    End Function



    Public Sub AutoCAD_Draw(ModelSpace As Object, Xf As Single, Yf As Single)
        Dim pObj As Object
        ' VB array bounds are inclusive, so each array has three elements: x, y and z, with z
        ' fixed at 0.
        Dim pt(2), pt1(2) As Double
        pt(2) = 0
        pt1(2) = 0
        ' With X1 = 10 and Xf = 100, the start x sent to AddLine is 110.
        pt(0) = Xf + X1
        pt(1) = Yf + Y1
        pt1(0) = Xf + X2
        pt1(1) = Yf + Y2
        pObj = ModelSpace.AddLine(pt, pt1)
        pObj.Color = 2
    End Sub
    Public Function Lisp(ByVal nx As Single, ByVal ny As Single) As String
        ' The offset is added before each value is turned into text, so X1 = 1, Y1 = 2, nx = 10,
        ' ny = 0 gives the start point "11,2".
        Lisp = ("(command""line"" " & 公共.ColorTo16(PenColor) & " " & X1 + nx & "," & Y1 + ny & " " & X2 + nx & "," & Y2 + ny & " """"""""" & ")")
    End Function

End Class
