' Serializable column mark made of a point, an orchid circle, a "0Z" label kept as its first
' child, and per-column length strings. Move keeps the label on the point, Draw renders both, and
' Lisp turns the mark into AutoLISP command text.
Imports CadApplication.CADDraw
<Serializable()> _
Public Class Zhu_SZ
     Inherits BaseShape
    Public Point As PointF
    Public 柱大样 As 柱大样 = Nothing
    Public 柱筋长度 As String = ""
    Public 插筋长度 As String = ""
    Public Sub New()
        Controls = New List(Of BaseShape)
        Dim T As New CAD_Text("0Z", 300, 0, "Arial Unicode MS", 1, &HFF0080, 1)
        T.Trim = True
        ' Point is still (0,0) here, so the label sits at the origin until Move is called.
        T.InsertionPoint = Point
        Controls.Add(T)
    End Sub
    Public ReadOnly Property IDname() As CAD_Text
        Get
            Return Controls(0)
        End Get
    End Property
    Public Overrides Sub Move(ByVal x As Single, ByVal y As Single)
        Point.X += x
        Point.Y += y
        ' PointF is a structure, so the label holds its own copy and must be reassigned after
        ' every change or it is left behind.
        IDname.InsertionPoint = Point
    End Sub
    Public Overrides Sub Draw(ByVal g As Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
        ' A 500-unit square centred on Point and scaled by zoom gives a circle of radius 250. For
        ' example, Point (1000,0) at zoom 0.1 gives left 75 and width 50.
        Dim re = New RectangleF((Point.X - 125 * 2) * zoom, (Point.Y - 125 * 2) * zoom, 125 * 4 * zoom, 125 * 4 * zoom)
        IDname.Show = Me.Show
        IDname.Draw(g, zoom, Black)
        g.DrawArc(Pens.Orchid, re, 0, 360)
    End Sub
    Public Overrides Function IntersectsWith(ByVal rect As RectangleF) As Boolean
        ' Hit testing uses only the label's bounds, not the circle.
        Return IDname.IntersectsWith(rect)
    End Function

    Public Function Lisp(ByVal nx As Single, ByVal ny As Single, ByVal TTY As String) As String
        Dim c As String
        Dim x As Single, y As Single
        ' Exported coordinates are the point shifted by nx and ny. For example, Point (1000,2000)
        ' with nx 50 and ny -100 gives 1050,1900.
        x = Point.X + nx
        y = Point.Y + ny
        c = "(command " + ControlChars.Quote + "text " + ControlChars.Quote + ControlChars.Quote + TTY + ControlChars.Quote + ControlChars.Quote + " 1 " + ControlChars.Quote + _
            "ZG_NOTESTYLE" + ControlChars.Quote + " " + IDname.Text + ControlChars.Quote + " " & x & "," & y & ControlChars.Quote + "C" + ControlChars.Quote + " " & x & "," & y & ControlChars.Quote + ControlChars.Quote + ")"
        c += "(command " + ControlChars.Quote + ControlChars.Quote + "COLOR" + ControlChars.Quote + "" & ColorTo16(Color.Orchid) & ControlChars.Quote + ControlChars.Quote + " " & x & "," & y & ControlChars.Quote + ControlChars.Quote + ")"
        Return c
    End Function
End Class
