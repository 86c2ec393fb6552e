' Defines a polyline built from a flat coordinate array, and a single straight segment shape.
' GLineS holds the points and splits itself into GLine segments through GetLine, dropping
' zero-length pieces. GLine wraps one X_Line and supports moving, drawing and rectangle picking.
Imports CadApplication

<Serializable()>
Public Class GLineS
    Public PointS As New List(Of PointF), Weight As Single, Closed As Boolean
    Public Sub New(ByVal pt() As Double, Optional ByVal Z As Single = 1)
        ' Reads the array as x,y,x,y pairs and scales each value by Z. A trailing odd value is
        ' dropped: 5 values give 2.5, which truncates to 2 points.
        Dim Ln As Single = (pt.Length) / 2
        Dim lbg As Integer = CInt(Math.Truncate(Ln))
        For i As Integer = 1 To lbg
            Dim P As New PointF(pt(i * 2 - 2) * Z, pt(i * 2 - 1) * Z)
            PointS.Add(P)
        Next
    End Sub

    Public Sub Move(ByVal mox As Single, ByVal moy As Single)
        For i As Integer = 0 To PointS.Count - 1
            ' PointF is a structure, so each element is replaced rather than changed in place.
            PointS(i) = New PointF(PointS(i).X + mox, PointS(i).Y + moy)
        Next
    End Sub

    Public ReadOnly Property MinX As Single
        Get
            ' Like the other bounds, this throws on an empty point list, because Min and Max need
            ' at least one value.
            Return (From P In PointS Select P.X).Min
        End Get
    End Property

    Public ReadOnly Property MinY As Single
        Get
            Return (From P In PointS Select P.Y).Min
        End Get
    End Property

    Public ReadOnly Property MaxX As Single
        Get
            Return (From P In PointS Select P.X).Max
        End Get
    End Property

    Public ReadOnly Property MaxY As Single
        Get
            Return (From P In PointS Select P.Y).Max
        End Get
    End Property

    ''' <summary>
    ''' Returns the segment count: 0 for fewer than two points, Count-1 when open and Count when
    ''' closed. For example, 4 closed points give 4.
    ''' </summary>
    Public ReadOnly Property Lnum() As Integer
        Get
            Dim [iN] As Integer = 0
            If PointS.Count > 1 Then
                [iN] = PointS.Count
                If Closed = False Then [iN] -= 1
            End If
            Return [iN]
        End Get
    End Property

    Public Function GetLine() As List(Of GLine)
        Dim Ln1 As New List(Of GLine)
        Dim ln2 As GLine

        If Lnum > 0 Then
            For i As Integer = 0 To PointS.Count - 2
                Dim LN As New GLine(PointS(i).X, PointS(i).Y, PointS(i + 1).X, PointS(i + 1).Y)
                ' Segments between repeated points are skipped, so the result can hold fewer lines
                ' than Lnum.
                If LN.Length > 0 Then Ln1.Add(LN)
            Next
            ' The closing segment needs at least three points, so a closed two-point list yields
            ' one segment rather than the same segment twice.
            If Lnum > 2 And Closed = True Then
                ln2 = New GLine(PointS(PointS.Count - 1).X, PointS(PointS.Count - 1).Y, PointS(0).X, PointS(0).Y)
                If ln2.Length > 0 Then Ln1.Add(ln2)
            End If
        End If

        Return Ln1
    End Function
End Class

<Serializable()>
Public Class GLine
    Inherits CADDraw.BaseShape
    Public Line As X_Line
    Public Sub New(ByVal nX1 As Single, ByVal nY1 As Single, ByVal nX2 As Single, ByVal nY2 As Single)
        Line = New X_Line(nX1, nY1, nX2, nY2)
    End Sub

    Public Overrides Sub Move(ByVal mox As Single, ByVal moy As Single)
        Line.X1 = Line.X1 + mox
        Line.X2 = Line.X2 + mox
        Line.Y1 = Line.Y1 + moy
        Line.Y2 = Line.Y2 + moy
    End Sub
    Public Sub VTMove(ByVal mox As Single, ByVal moy As Single)

        ' Only axis-aligned lines move: vertical ones by mox and horizontal ones by moy. Slanted
        ' lines stay where they are, and a zero-length line is treated as vertical.
        If Line.X1 = Line.X2 Then
            Line.X1 = Line.X1 + mox
            Line.X2 = Line.X2 + mox
        ElseIf Line.Y1 = Line.Y2 Then
            Line.Y1 = Line.Y1 + moy
            Line.Y2 = Line.Y2 + moy
        End If
    End Sub
    Public ReadOnly Property Length As Single
        Get
            Return Line.Length
        End Get
    End Property

    Public Overrides Sub Draw(ByVal g As System.Drawing.Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
        Select Case Show
            Case CADDraw.DisplayMode.S3D
                PenColor = Color.White
            Case Else
                PenColor = Color.Red
        End Select
        ' A pen width of 0 draws a one-pixel line at any zoom.
        Using P As New Pen(PenColor, 0)
            g.DrawLine(P, Line.X1 * zoom, Line.Y1 * zoom, Line.X2 * zoom, Line.Y2 * zoom)
        End Using

    End Sub

    Public Overrides Function IntersectsWith(ByVal rect As System.Drawing.RectangleF) As Boolean
        Return Geometry.isIntersect(Line, rect)
    End Function
    Public Overrides Function SurroundedBy(ByVal rect As System.Drawing.RectangleF) As Boolean

        ' Both endpoints must lie in the rectangle; a line that only crosses it is handled by
        ' IntersectsWith.
        If rect.Contains(Line.SPoint) And rect.Contains(Line.EPoint) Then Return True
        Return False
    End Function

End Class
