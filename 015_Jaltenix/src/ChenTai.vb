' Models a rectangular frame placed on the drawing whose size comes from the ChenTaiFile in Fu,
' while Point1 alone fixes its position. Point2, MinPoint and MaxPoint derive the other corners
' from Point1 and Fu, and Width, Height, LineS, Draw and IntersectsWith all build on MinPoint and
' MaxPoint. Draw paints the outline plus Fu.Name on a Graphics surface, and AutoCAD_Draw sends the
' same frame and label to an AutoCAD model space.
Imports System.Drawing.Drawing2D
Imports CadApplication.CADDraw

<Serializable()> Public Class ChenTai
    Inherits BaseShape

    ''' <summary>
    ''' The shape reads Fu's Width, Height and Name on every access, so Fu must be set before any
    ''' geometry or drawing member is used.
    ''' </summary>
    Public Sub New(ByVal F As ChenTaiFile)
        Fu = F
    End Sub

    Public Point1 As PointF

    ''' <summary>
    ''' This is the corner diagonally opposite Point1. It can lie left of or above Point1 if Fu has
    ''' a negative size.
    ''' </summary>
    Public ReadOnly Property Point2 As PointF
        Get
            Dim P As PointF = New PointF(Point1.X + Fu.Width, Point1.Y + Fu.Height)
            Return P
        End Get
    End Property

    Public ReadOnly Property Box As RectangleF
        Get
            Dim BC As RectangleF = New RectangleF(Point1.X, Point1.Y, Fu.Width, Fu.Height)
            Return BC
        End Get
    End Property

    ''' <summary>
    ''' Returns the four edges in this order: left, bottom, right, top. IntersectsWith builds the
    ''' same edges in the same order.
    ''' </summary>
    Public ReadOnly Property LineS As X_Line()
        Get
            Dim X1 As Single = MinPoint.X
            Dim X2 As Single = MaxPoint.X
            Dim Y1 As Single = MinPoint.Y
            Dim Y2 As Single = MaxPoint.Y
            '*******************************************************
            Dim ModelArrayl(3) As X_Line
            ModelArrayl(0) = New X_Line(X1, Y1, X1, Y2)
            ModelArrayl(1) = New X_Line(X1, Y2, X2, Y2)
            ModelArrayl(2) = New X_Line(X2, Y2, X2, Y1)
            ModelArrayl(3) = New X_Line(X2, Y1, X1, Y1)
            '********************************************************
            Return ModelArrayl
        End Get
    End Property

    Public Fu As ChenTaiFile

    Public ReadOnly Property Width As Single
        Get
            Return MaxPoint.X - MinPoint.X
        End Get
    End Property

    Public ReadOnly Property Height As Single
        Get
            Return MaxPoint.Y - MinPoint.Y
        End Get
    End Property

    ''' <summary>
    ''' Normalises the corners. With Point1 (10,20) and Fu size (-4,6), Point2 is (6,26), MinPoint
    ''' is (6,20) and MaxPoint is (10,26), so Width is 4.
    ''' </summary>
    Public ReadOnly Property MinPoint As PointF
        Get
            Dim X As Single = Math.Min(Point1.X, Point2.X)
            Dim Y As Single = Math.Min(Point1.Y, Point2.Y)
            Return New PointF(X, Y)
        End Get
    End Property

    Public ReadOnly Property MaxPoint As PointF
        Get
            Dim X As Single = Math.Max(Point1.X, Point2.X)
            Dim Y As Single = Math.Max(Point1.Y, Point2.Y)
            Return New PointF(X, Y)
        End Get
    End Property

    ''' <summary>
    ''' Only Point1 shifts, so the frame keeps the size that Fu dictates.
    ''' </summary>
    Public Overrides Sub Move(x As Single, y As Single)
        Point1.X += x
        Point1.Y += y
    End Sub

    Public Overrides Sub Draw(g As Graphics, zoom As Single, Optional Black As Boolean = False)
        Dim MinX As Single = MinPoint.X * zoom
        Dim MaxX As Single = MaxPoint.X * zoom
        Dim MinY As Single = MinPoint.Y * zoom
        Dim MaxY As Single = MaxPoint.Y * zoom
        ' Any other display mode draws no outline, yet the label below is still drawn.
        Select Case Show
            Case DisplayMode.Normal
                Dim CColor As Color = If(Black, Color.Black, PenColor)
                ' A pen width of 0 makes GDI+ draw a one-pixel line at every zoom.
                Dim PP As Pen = New Pen(CColor, 0)
                g.DrawLine(PP, MinX, MinY, MinX, MaxY)
                g.DrawLine(PP, MinX, MaxY, MaxX, MaxY)
                g.DrawLine(PP, MaxX, MaxY, MaxX, MinY)
                g.DrawLine(PP, MaxX, MinY, MinX, MinY)
                PP.Dispose()
            ' The highlight is a white outline dashed 3 on and 3 off, whatever PenColor or Black
            ' hold.
            Case DisplayMode.HighLight
                Dim PP As Pen = New Pen(Color.White, 0)
                PP.DashStyle = DashStyle.Custom
                PP.DashPattern = New Single() {3, 3}
                g.DrawLine(PP, MinX, MinY, MinX, MaxY)
                g.DrawLine(PP, MinX, MaxY, MaxX, MaxY)
                g.DrawLine(PP, MaxX, MaxY, MaxX, MinY)
                g.DrawLine(PP, MaxX, MinY, MinX, MinY)
                PP.Dispose()
        End Select

        ' The text height is 200 in drawing units. It is scaled by zoom inside DrawText, so the
        ' label grows and shrinks with the frame.
        DrawText(g, zoom, Fu.Name, MinPoint.X + Width / 2, MinPoint.Y + Height / 2, 200, Color.Cyan)

    End Sub

    '在图上点 (x, y) 居中写字，高 h
    Private Sub DrawText(ByVal g As Graphics, ByVal zoom As Single, ByVal s As String, ByVal x As Single, ByVal y As Single, ByVal h As Single, ByVal c As Color)
        ZGDI.ZGDI.DrawString(g, s, x * zoom, y * zoom, h * zoom, c, 0, 1, 1)
    End Sub

    ''' <summary>
    ''' Only the four edges are tested against rect.
    ''' </summary>
    Public Overrides Function IntersectsWith(rect As System.Drawing.RectangleF) As Boolean
        Dim X1 As Single = MinPoint.X
        Dim X2 As Single = MaxPoint.X
        Dim Y1 As Single = MinPoint.Y
        Dim Y2 As Single = MaxPoint.Y
        '*******************************************************
        Dim ModelArrayl(3) As X_Line
        ModelArrayl(0) = New X_Line(X1, Y1, X1, Y2)
        ModelArrayl(1) = New X_Line(X1, Y2, X2, Y2)
        ModelArrayl(2) = New X_Line(X2, Y2, X2, Y1)
        ModelArrayl(3) = New X_Line(X2, Y1, X1, Y1)
        '********************************************************

        Dim bb As Boolean = False
        ' Stops at the first edge that meets rect, so bb is True if any edge hits and False only
        ' after all four miss.
        For i As Integer = 0 To 3
            bb = Geometry.isIntersect(ModelArrayl(i), rect)
            If (bb) Then
                Exit For
            End If
        Next
        Return bb
    End Function

    ''' <summary>
    ''' ModelSpace is late-bound as Object, so AddPolyline and the property sets are resolved at run
    ''' time. Xf and Yf offset every coordinate, text included.
    ''' </summary>
    Public Sub AutoCAD_Draw(ModelSpace As Object, Xf As Single, Yf As Single)
        Dim D As Object
        Dim Pos(0 To 7) As Double
        ' The eight values list the corners as consecutive X,Y pairs: Point1, (Point1.X,
        ' Point2.Y), Point2, (Point2.X, Point1.Y). Closed then joins the last corner back to the
        ' first.
        Pos(0) = Point1.X + Xf
        Pos(1) = Point1.Y + Yf
        Pos(2) = Point1.X + Xf
        Pos(3) = Point2.Y + Yf
        Pos(4) = Point2.X + Xf
        Pos(5) = Point2.Y + Yf
        Pos(6) = Point2.X + Xf
        Pos(7) = Point1.Y + Yf
        D = ModelSpace.AddPolyline(Pos)
        D.color = 6
        D.ConstantWidth = 1
        D.Closed = True
        ' The label is centred on the frame but lowered by 100, which is half of its 200 text
        ' height.
        AutoCADopen.AcadDrawText(Fu.Name, Point1.X + Fu.Width / 2 + Xf, Point1.Y + Fu.Height / 2 + Yf - 100, 200, 6, 1)
    End Sub

End Class
