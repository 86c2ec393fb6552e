' Stores four shared GPoint corners and draws them as a closed frame. The constructor orders the
' corners so the polygon and the indexed sides go around the frame without crossing. Draw and
' LineS read the corners' current coordinates, so moving a GPoint reshapes the frame.
Imports CadApplication

<Serializable()>
Public Class GGujin
    Inherits CADDraw.BaseShape
    Public GPoint1, GPoint2, GPoint3, GPoint4 As GPoint
    Public GuLab As New BiaoZhuSB.Gujing("")
    ''' <summary>
    ''' Splits the points into the two with the smallest X and the two with the largest X, then
    ''' sorts each pair by Y. For example, (0,0),(100,0),(0,50),(100,50) gives GPoint1 (0,0),
    ''' GPoint2 (0,50), GPoint3 (100,50) and GPoint4 (100,0).
    ''' </summary>
    Public Sub New(ByVal gpt1 As GPoint, ByVal gpt2 As GPoint, ByVal gpt3 As GPoint, ByVal gpt4 As GPoint)
        Dim pts As New List(Of GPoint), Pt123 As New List(Of GPoint), Pt34 As New List(Of GPoint)
        pts.Add(gpt1) : pts.Add(gpt2) : pts.Add(gpt3) : pts.Add(gpt4)
        Dim ptx = From P As GPoint In pts Order By P.X

        Pt123.Add(ptx(0)) : Pt123.Add(ptx(1))
        Pt34.Add(ptx(2)) : Pt34.Add(ptx(3))
        Dim pt1 = From P As GPoint In Pt123 Order By P.Y
        Dim pt2 = From P As GPoint In Pt34 Order By P.Y
        GPoint1 = pt1(0) : GPoint2 = pt1(1)
        GPoint3 = pt2(1) : GPoint4 = pt2(0)
        Weight = 6
    End Sub

    '箍筋框：四个主筋点连成的闭合线，选中为黄色
    Public Overrides Sub Draw(ByVal g As System.Drawing.Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
        Dim pts = {GPoint1, GPoint2, GPoint3, GPoint4}.Select(Function(p) New PointF(p.X * zoom, p.Y * zoom)).ToArray
        Using pen As New Pen(If(Show = CADDraw.DisplayMode.Select, Color.Yellow, PenColor), Weight * zoom)
            g.DrawPolygon(pen, pts)
        End Using
    End Sub

    ''' <summary>
    ''' Side 1 is GPoint1 to GPoint2, side 2 is GPoint2 to GPoint3, and side 3 runs from GPoint4 to
    ''' GPoint3. Any other index, including 0 or 4, gives GPoint1 to GPoint4.
    ''' </summary>
    Default Public ReadOnly Property LineS(ByVal i As Integer) As X_Line
        Get
            Select Case i
                Case 1
                    Return New X_Line(GPoint1.X, GPoint1.Y, GPoint2.X, GPoint2.Y)
                Case 2
                    Return New X_Line(GPoint2.X, GPoint2.Y, GPoint3.X, GPoint3.Y)
                Case 3
                    Return New X_Line(GPoint4.X, GPoint4.Y, GPoint3.X, GPoint3.Y)
                Case Else
                    Return New X_Line(GPoint1.X, GPoint1.Y, GPoint4.X, GPoint4.Y)
            End Select

        End Get
    End Property

End Class
