' Draws a bar with a hook at each end, as a six-point polyline between two shared GPoints. The
' shape handles both points' change events and recomputes the cached outline in PointChange, so
' Draw only scales the stored points.
Imports CadApplication

<Serializable()>
Public Class GLagou
    Inherits CADDraw.BaseShape
    Public GPoint1, GPoint2 As GPoint
    Public GuLab As New BiaoZhuSB.Gujing("")

    Private PtS(5) As PointF
    Public Sub New(ByVal gpt1 As GPoint, ByVal gpt2 As GPoint)
        GPoint1 = gpt1 : GPoint2 = gpt2
        AddHandler GPoint1.onPointChange, AddressOf PointChange
        AddHandler GPoint2.onPointChange, AddressOf PointChange
        PenColor = Color.DeepPink
        Weight = 4
        ' Fills PtS before any change event has fired; the argument is not used.
        PointChange(Nothing)
    End Sub

    Public ReadOnly Property Length As Integer
        Get
            Dim x As New X_Line(GPoint1.Point, GPoint2.Point)
            Return x.Length
        End Get
    End Property
    ''' <summary>
    ''' Offsets the line by 17 and extends it 17 past each end (PtS 2 and 3). It then steps 34
    ''' sideways at both ends (PtS 1 and 4) and turns back 50 toward the middle (PtS 0 and 5). For
    ''' example, an offset line from (0,17) to (100,17) at angle 0 gives
    ''' (33,-17),(-17,-17),(-17,17),(117,17),(117,-17),(67,-17).
    ''' </summary>
    Public Shadows Sub PointChange(ByVal P As GPoint)
        Dim X As New X_Line(GPoint1.Point, GPoint2.Point)
        Dim L As X_Line = X.Offset(17)
        Dim An As Double = L.Angle
        PtS(2).X = L.X1 - 17 * Math.Cos(An) : PtS(2).Y = L.Y1 - 17 * Math.Sin(An)
        PtS(3).X = L.X2 + 17 * Math.Cos(An) : PtS(3).Y = L.Y2 + 17 * Math.Sin(An)

        PtS(1).X = PtS(2).X + 34 * Math.Sin(An) : PtS(1).Y = PtS(2).Y - 34 * Math.Cos(An)
        PtS(0).X = PtS(1).X + 50 * Math.Cos(An) : PtS(0).Y = PtS(1).Y + 50 * Math.Sin(An)

        PtS(4).X = PtS(3).X + 34 * Math.Sin(An) : PtS(4).Y = PtS(3).Y - 34 * Math.Cos(An)
        PtS(5).X = PtS(4).X - 50 * Math.Cos(An) : PtS(5).Y = PtS(4).Y - 50 * Math.Sin(An)

    End Sub

    Public Overrides Sub Draw(ByVal g As System.Drawing.Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
        Dim tpts(5) As PointF
        For i As Integer = 0 To 5
            tpts(i).X = PtS(i).X * zoom
            tpts(i).Y = PtS(i).Y * zoom
        Next

        ' PenColor is overwritten on every draw, so outside 3D mode the constructor's DeepPink is
        ' replaced by red.
        Select Case Show
            Case CADDraw.DisplayMode.S3D
                PenColor = Color.DeepPink
            Case Else
                PenColor = Color.Red
        End Select
        Using p As New Pen(PenColor, Weight * zoom)
            g.DrawLines(p, tpts)
        End Using
    End Sub

    Public Overrides Function IntersectsWith(ByVal rect As System.Drawing.RectangleF) As Boolean
        ' Picking tests only the straight middle segment, not the hooks.
        Dim xl As New X_Line(PtS(2).X, PtS(2).Y, PtS(3).X, PtS(3).Y)
        Return Geometry.isIntersect(xl, rect)
    End Function
End Class
