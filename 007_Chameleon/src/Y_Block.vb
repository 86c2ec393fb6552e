Imports System.Drawing

<Serializable()> _
Public Class Y_Block
    Inherits BaseShape


    ''' <summary>
    ''' Child shapes, stored relative to InPoint.
    ''' </summary>
    Public ModelSpace As New System.Collections.Generic.List(Of BaseShape)
    Public InPoint As PointF

    Public Overrides Sub Move(ByVal x As Single, ByVal y As Single)
        InPoint.X += x : InPoint.Y += y
        MyBase.Move(x, y)
    End Sub

    Public Overrides Sub Draw(ByVal g As System.Drawing.Graphics, ByVal z As Single)
        Dim dx As Single = Me.InPoint.X * z
        Dim dy As Single = Me.InPoint.Y * z

        ' Children scale their own coordinates by z, so the offset is InPoint times z. It is
        ' undone after the loop so later shapes are not shifted.
        g.TranslateTransform(dx, dy) '平移坐标
        For i As Integer = 0 To Me.ModelSpace.Count - 1
            ModelSpace(i).Draw(g, z)
        Next
        g.TranslateTransform(-dx, -dy)
    End Sub
    ''' <summary>
    ''' 拾取
    ''' </summary>
    Public Overrides Function Pickup(ByVal rect As RectangleF, ByVal isOpen As Boolean) As Boolean
        If isOpen And Lock Then Return False
        ' rect is a copy, so moving it into block-local coordinates leaves the caller's rectangle
        ' unchanged. An empty block never hits.
        rect.X -= Me.InPoint.X
        rect.Y -= Me.InPoint.Y
        For i As Integer = 0 To Me.ModelSpace.Count - 1
            If ModelSpace(i).Pickup(rect, isOpen) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' 模型的最小点
    ''' </summary>
    Public Overrides Function MinPoint() As PointF
        ' The children's smallest X and Y are added to InPoint; an empty block gives InPoint.
        If Me.ModelSpace.Count = 0 Then Return InPoint
        Dim dx As Single = Me.ModelSpace.Min(Function(ByVal shape As BaseShape) shape.MinPoint().X)
        Dim dy As Single = Me.ModelSpace.Min(Function(ByVal shape As BaseShape) shape.MinPoint().Y)
        Return New PointF(Me.InPoint.X + dx, Me.InPoint.Y + dy)
    End Function
    ''' <summary>
    ''' 模型的最大点
    ''' </summary>
    Public Overrides Function MaxPoint() As PointF
        ' The children's largest X and Y are added to InPoint, so InPoint (10,5) with children
        ' reaching (4,6) gives (14,11). An empty ModelSpace gives InPoint.
        If Me.ModelSpace.Count = 0 Then Return InPoint
        Dim dx As Single = Me.ModelSpace.Max(Function(ByVal shape As BaseShape) shape.MaxPoint().X)
        Dim dy As Single = Me.ModelSpace.Max(Function(ByVal shape As BaseShape) shape.MaxPoint().Y)
        Dim Pt As New PointF(Me.InPoint.X + dx, Me.InPoint.Y + dy)
        Return Pt
    End Function


End Class
