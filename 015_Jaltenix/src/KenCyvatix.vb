' Draws and hit-tests a single straight bar line in the CAD drawing, and turns it into a row of
' numbers. MF picks the axis: the line runs along x at height M, or along y at position M. Its
' ends are A1 and A4 when set, otherwise A2 and A3. isMerge decides whether two of these lines can
' be joined, and Merge then widens this one's span with the other's end values. Draw chooses a
' colour from the display mode and hands it to Drar2, and IntersectsWith builds the same segment
' for picking.
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Windows.Forms
Imports CadApplication.CADDraw
Imports BiaoZhuSB

<System.Serializable()> _
Public Class KenCyvatix
    Inherits BaseShape
    '钢筋标注
    Public Gjing As Gjing
    ''' <summary>
    ''' A1 and A4 are Object so that Nothing can mark a missing end. Drar2 and IntersectsWith then
    ''' fall back to A2 or A3, and GetRow writes {0} for that end.
    ''' </summary>
    Public A1, A4 As Object, A2, A3, Z1, Z2, Z3, M As Single
    ''' <summary>
    ''' True draws horizontally at y = M and false draws vertically at x = M. isMerge only joins
    ''' lines with equal MF.
    ''' </summary>
    Public MF As Boolean = True
    ''' <summary>
    ''' A value above zero makes GetRow write a code 6 entry carrying it, where it would otherwise
    ''' write code 4.
    ''' </summary>
    Public Ltp As Integer = 0'左弯钩套筒
    Public Rtp As Integer = 0
    Sub New(ByVal gj As Gjing)
        Gjing = gj
        PenColor = Color.Tan
    End Sub

    ''' <summary>
    ''' When this A2 is smaller, this keeps its own left side and takes g's right side (A3, A4, Z3).
    ''' Otherwise it takes g's left side (A2, A1, Z1). Example: with A2=100 and g.A2=300, this
    ''' adopts g's A3, A4 and Z3.
    ''' </summary>
    Public Sub Merge(ByVal g As KenCyvatix)
        '合并配筋信息
        If A2 < g.A2 Then
            A3 = g.A3
            A4 = g.A4
            Z3 = g.Z3
        Else
            A2 = g.A2
            A1 = g.A1
            Z1 = g.Z1
        End If
    End Sub

    Public ReadOnly Property isPot() As Boolean
        Get
            Dim b = False
            ' The test is strict. With A2=1000 and A3=1040 the result is true, but a gap of
            ' exactly 50 gives false.
            If Math.Abs(A2 - A3) < 50 Then b = True
            Return b
        End Get
    End Property

    Public Function isMerge(ByVal g As KenCyvatix) As Boolean
        Dim b = False
        ' The Z2 gap is inclusive, so a difference of exactly 50 still passes. The overlap test
        ' uses only A2 and A3 and ignores the A1 and A4 ends.
        If Me.MF = g.MF And Me.M = g.M And Math.Abs(Me.Z2 - g.Z2) <= 50 Then
            If MF Then
                Dim lineA As New X_Line(A2, M, A3, M)
                Dim lineB As New X_Line(g.A2, g.M, g.A3, g.M)
                If lineA.isIntersect(lineB) = 2 Then b = True
            Else
                Dim lineA As New X_Line(M, A2, M, A3)
                Dim lineB As New X_Line(g.M, g.A2, g.M, g.A3)
                If lineA.isIntersect(lineB) = 2 Then b = True
            End If
        End If
        Return b
    End Function

    Public ReadOnly Property Zj() As Integer
        Get
            Return Gjing.ZJ
        End Get
    End Property

    ''' <summary>
    ''' The body is empty, so moving a selection leaves this shape where it is.
    ''' </summary>
    Public Overrides Sub Move(ByVal x As Single, ByVal y As Single)
    End Sub

    Public Overrides Sub Draw(ByVal g As Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
        Dim Col As Color


        ' SimEntity and Highlight draw nothing. EditA and EditB draw in red even when Black is
        ' set.
        Select Case Show
            Case DisplayMode.Entity

                If Black = True Then
                    Col = Color.Black
                Else
                    Col = PenColor
                End If
                Drar2(g, zoom, Col)
            Case DisplayMode.SimEntity

            Case DisplayMode.Highlight

            Case DisplayMode.EditA
                Drar2(g, zoom, Color.Red)
            Case DisplayMode.EditB
                Drar2(g, zoom, Color.Red)
        End Select

    End Sub

    Sub Drar2(ByVal g As Graphics, ByVal zoom As Single, ByVal Col As Color)
        Dim p1 As Single = If(A1 Is Nothing, A2, A1)
        Dim p2 As Single = If(A4 Is Nothing, A3, A4)
        ' A width of 0 makes GDI+ draw the thinnest line at any zoom. The pen is disposed once the
        ' line is drawn.
        Dim p As New Pen(Col, 0)
        If MF Then
            g.DrawLine(p, p1 * zoom, M * zoom, p2 * zoom, M * zoom)
        Else
            g.DrawLine(p, M * zoom, p1 * zoom, M * zoom, p2 * zoom)
        End If
        p.Dispose()
    End Sub

    Public Overrides Function IntersectsWith(ByVal rect As System.Drawing.RectangleF) As Boolean
        ' Unlike Drar2, no zoom is applied, so the test rect must be in model coordinates.
        Dim p1 As Single = If(A1 Is Nothing, A2, A1)
        Dim p2 As Single = If(A4 Is Nothing, A3, A4)
        Dim l As X_Line
        If MF Then
            l = New X_Line(p1, M, p2, M)
        Else
            l = New X_Line(M, p1, M, p2)
        End If
        Return Geometry.isIntersect(l, rect)
    End Function

    Public ReadOnly Property GetRow As ArrayList
        Get
            Dim ar As New ArrayList
            Dim Length0 As Integer
            Dim L1, L2 As X_Line
            Dim Length As Integer

            ' Row order is header, left end, right end, span, then a blank. An end without an
            ' extension is {0}. The header's count is this one bar; FaKenFil adds the bars merged
            ' into the row.
            ar.Add(New String() {"", "", "", Gjing.JB & Gjing.ZJ, "1", "并筋", ""})
            Dim tp = 0
            Dim Lgs As Integer = 0
            Dim Lengths As New List(Of String)
            If A1 IsNot Nothing Then
                ' Left extension length runs from (A1,Z1) to (A2,Z2). It is stored as an Integer,
                ' so the length is rounded.
                L1 = New X_Line(New PointF(A1, Z1), New PointF(A2, Z2))
                Length = L1.Length
                If Ltp > 0 Then
                    ar.Add(New Integer() {6, Ltp, Length})
                Else
                    ar.Add(New Integer() {4, Length})
                End If
            Else
                ar.Add(New Integer() {0})
            End If
            If A4 IsNot Nothing Then
                L2 = New X_Line(New PointF(A4, Z3), New PointF(A3, Z2))
                Length0 = L2.Length
                Lengths.Add(Length0)
                Lgs = 3
                If Rtp > 0 Then
                    ' The right entry puts the hook value after the length, while the left entry
                    ' puts it before.
                    ar.Add(New Integer() {6, Length0, Rtp})
                Else
                    ar.Add(New Integer() {4, Length0})
                End If
            Else
                ar.Add(New Integer() {0})
            End If

            ' CLng rounds half to even, so a span of 2999.5 becomes 3000.
            Dim d = CLng(A3 - A2)

            ar.Add(New Long() {d})
            ar.Add(New String() {""})

            Return ar
        End Get
    End Property
    

End Class
