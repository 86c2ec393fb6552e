' Models a rectangular outline that surrounds a given box with a margin and is edited through four
' midpoint handles. The bounds X1, X2, Y1 and Y2 are stored in the handles themselves: handles 0
' and 1 carry the X edges, handles 2 and 3 the Y edges, and each setter re-centres the other pair.
' Moving a handle raises onValueChanged, which Pmove turns back into an edge update. The edges are
' exposed as four lines for box-to-box crossing tests, and as a widened outline path for rectangle
' hit tests.
Imports CadApplication.CADDraw

<Serializable()> _
Public Class WellBox
    Inherits BaseShape
    ''' <summary>
    ''' Pmove tells the handles apart by Tag: 0 and 1 hold X1 and X2, and 2 and 3 hold Y1 and Y2.
    ''' Each handle sits at the midpoint of its edge.
    ''' </summary>
    Dim Point1 As New C_PointF With {.Tag = 0}
    Dim Point2 As New C_PointF With {.Tag = 1}
    Dim Point3 As New C_PointF With {.Tag = 2}
    Dim Point4 As New C_PointF With {.Tag = 3}
    Public Z As Single

    Sub New(ByVal box As RectangleF, ByVal L As Single, Optional ByVal nz As Single = 0)

        ' Each side grows by L. For example, box (10,20,30,40) with L=5 gives X1=5, X2=45, Y1=15
        ' and Y2=65. X2 is set after X1, so the X midpoint is recomputed with the final X1:
        ' 5+(45-5)*0.5=25. Likewise, setting Y2 after Y1 gives a Y midpoint of 40.
        X1 = box.X - L
        X2 = box.X + box.Width + L
        Y1 = box.Y - L
        Y2 = box.Y + box.Height + L

        Z = nz

        Controls = New List(Of BaseShape)

        AddHandler Point1.onValueChanged, AddressOf Pmove
        AddHandler Point2.onValueChanged, AddressOf Pmove
        AddHandler Point3.onValueChanged, AddressOf Pmove
        AddHandler Point4.onValueChanged, AddressOf Pmove
        Controls.Add(Point1)
        Controls.Add(Point2)
        Controls.Add(Point3)
        Controls.Add(Point4)
        PenColor = Color.DeepPink

    End Sub

    Public Sub Pmove(ByVal p As Object, ByVal fx As Single, ByVal fy As Single)
        Dim t As C_PointF
        t = p
        ' A handle drives only its own axis. Its other coordinate is overwritten with the event's
        ' value for that axis rather than kept from the handle.
        Select Case t.Tag
            Case 0
                X1 = t.X
                t.nY = fy

            Case 1
                X2 = t.X
                t.nY = fy
            Case 2
                Y1 = t.Y
                t.nX = fx

            Case 3
                Y2 = t.Y
                t.nX = fx
        End Select
    End Sub

    Public Property X1 As Single
        Get
            Return Point1.X
        End Get
        Set(value As Single)
            Point1.nX = value
            ' Keeps the Y handles horizontally centred between the two X edges.
            Point3.nX = value + (Point2.X - value) * 0.5
            Point4.nX = Point3.nX
        End Set
    End Property

    Public Property X2 As Single
        Get
            Return Point2.X
        End Get
        Set(value As Single)
            Point2.nX = value
            Point3.nX = Point1.X + (value - Point1.X) * 0.5
            Point4.nX = Point3.nX

        End Set
    End Property

    Public Property Y1 As Single
        Get
            Return Point3.Y
        End Get
        Set(value As Single)
            Point3.nY = value
            ' Re-centres the X handles vertically at the midpoint of the new value and Y2.
            Point1.nY = Y2 + (value - Y2) * 0.5
            Point2.nY = Point1.nY
        End Set
    End Property

    Public Property Y2 As Single
        Get
            Return Point4.Y
        End Get
        Set(value As Single)
            Point4.nY = value
            Point1.nY = value + (Point3.Y - value) * 0.5
            Point2.nY = Point1.nY
        End Set
    End Property


    Public ReadOnly Property LineS As List(Of X_Line)
        Get
            ' The edges are returned as a closed loop in the order Y2 edge, X2 edge, Y1 edge, X1
            ' edge. Each edge starts where the previous one ends.
            Dim l1 As New X_Line(X1, Y2, X2, Y2)
            Dim l2 As New X_Line(X2, Y2, X2, Y1)
            Dim l3 As New X_Line(X2, Y1, X1, Y1)
            Dim l4 As New X_Line(X1, Y1, X1, Y2)
            Dim t As New List(Of X_Line)
            t.Add(l1)
            t.Add(l2)
            t.Add(l3)
            t.Add(l4)
            Return t
        End Get
    End Property

    Public Overrides Sub Move(ByVal x As Single, ByVal y As Single)

    End Sub

    Public ReadOnly Property Length As Single
        Get
            Return 1
        End Get
    End Property

    Public Function isIntersect(ByVal Box As WellBox) As Boolean
        isIntersect = False
        Dim line1 As List(Of X_Line) = LineS
        Dim line2 As List(Of X_Line) = Box.LineS
        For index As Integer = 0 To line1.Count - 1
            For index2 As Integer = 0 To line2.Count - 1
                ' Stops at the first crossing between any pair of edges. Only edge crossings are
                ' tested, so no containment check is made here.
                If line1(index).isIntersect(line2(index2)) > 0 Then
                    isIntersect = True
                    Exit For
                End If
            Next
            If isIntersect Then Exit For
        Next

    End Function

    Public Overrides Function IntersectsWith(rect As System.Drawing.RectangleF) As Boolean
        ' A hidden shape never reports a hit.
        If Show = DisplayMode.DontDisplay Then Return False
        AreaPath = New Drawing2D.GraphicsPath
        AreaPen = New Pen(Color.White, 1)
        AreaPath.AddRectangle(New RectangleF(X1, Y1, X2 - X1, Y2 - Y1))
        ' Widening with the 1-unit pen turns the rectangle into a thin band along its edges rather
        ' than its filled interior.
        AreaPath.Widen(AreaPen)
        Return AreaRegion.IsVisible(rect)
    End Function
End Class
