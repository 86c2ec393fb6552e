''' <summary>
''' Holds shapes in the order they were added, paints them in that order so later shapes cover
''' earlier ones, clears edit highlighting, and reports the drawing's overall bounds.
''' </summary>
Public Class Document
    Public ModelSpace As List(Of BaseShape) = New List(Of BaseShape)

    Public Sub Add(ByVal obj As BaseShape)
        ModelSpace.Add(obj)
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return ModelSpace.Count
        End Get
    End Property

    Public Function Item(ByVal i As Integer) As BaseShape
        Return ModelSpace(i)
    End Function

    Public Sub Draw(ByVal g As Graphics, ByVal z As Single)
        For Each pt As BaseShape In ModelSpace
            pt.Draw(g, z)
        Next
    End Sub

    ''' <summary>
    ''' Shapes in the Edit state, and any children in their Controls that are in Edit, go back to
    ''' Normal. Shapes in other states are left as they are.
    ''' </summary>
    Public Sub SelectUp()
        For Each pt As BaseShape In ModelSpace
            If pt.Show = DrawType.Edit Then
                pt.Show = DrawType.Normal
            End If
            If pt.Controls IsNot Nothing AndAlso pt.Controls.Count > 0 Then
                For n As Integer = pt.Controls.Count - 1 To 0 Step -1
                    If pt.Controls(n).Show = DrawType.Edit Then
                        pt.Controls(n).Show = DrawType.Normal
                    End If
                Next
            End If
        Next
    End Sub

    Public Function MaxPoint() As PointF
        ' The X and Y maxima are found separately, so the corner may belong to no single shape.
        ' Max throws on an empty list, which is why DisplayAll checks the count first.
        Dim xmax As Single = ModelSpace.Max(Function(ByVal pt As BaseShape) pt.MaxPoint.X)
        Dim ymax As Single = ModelSpace.Max(Function(ByVal pt As BaseShape) pt.MaxPoint.Y)
        Dim pfMax As New PointF(xmax, ymax)
        Return pfMax
    End Function

    Public Function MinPoint() As PointF
        Dim xmin As Single = ModelSpace.Min(Function(ByVal pt As BaseShape) pt.MinPoint.X)
        Dim ymin As Single = ModelSpace.Min(Function(ByVal pt As BaseShape) pt.MinPoint.Y)
        Dim pfMin As New PointF(xmin, ymin)
        Return pfMin
    End Function
End Class
