' Base class for serializable drawable shapes: the attributed Weight, Color and Lock properties
' carry category, display name and description for a property grid, while the overridable members
' give do-nothing defaults. Pickup never hits, Draw and the grip-point methods do nothing, and
' Move only raises onMove.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
<Serializable()> _
Public Class BaseShape
    ''' <summary>
    ''' TOOL.Pickup sets this to DrawType.Edit on the shape it selects.
    ''' </summary>
    Public Show As DrawType = DrawType.Normal
    <Category("外观")> _
    <Description("线宽")> _
    <DisplayName("线宽")> _
    Public Property Weight As Single = 0
    <Category("外观")> _
    <DisplayName("颜色")> _
    <Description("颜色")> _
    Public Property Color As Color = Color.White
    <Description("锁定后用户无法编辑")> _
    <DisplayName("锁定")> _
    Public Property Lock As Boolean
    Public PenStyle As DashStyle = DashStyle.Solid
    Public Tag As Object
    Public Controls As List(Of BaseShape)
    Public Event onMove(serder As Object)
    ''' <summary>
    ''' Returning False means a shape that doesn't override this can never be selected by
    ''' TOOL.Pickup.
    ''' </summary>
    Public Overridable Function Pickup(ByVal rect As RectangleF, ByVal isOpen As Boolean) As Boolean
        Return False
    End Function
    Public Overridable Sub Draw(g As Graphics, z As Single)
    End Sub

    ''' <summary>
    ''' An event can only be raised from its declaring class, so overrides that want onMove raised
    ''' must call this base method.
    ''' </summary>
    Public Overridable Sub Move(nX As Single, nY As Single)
        RaiseEvent onMove(Me)
    End Sub
    Public Overridable Sub GetGripPoints(ByRef list As List(Of GPoint))
    End Sub
    Public Overridable Sub MoveGripPointsAt(i As Integer, nX As Single, nY As Single)
    End Sub

    ''' <summary>
    ''' With no Return, MaxPoint and MinPoint give a default PointF of (0,0).
    ''' </summary>
    Public Overridable Function MaxPoint() As PointF

    End Function
    Public Overridable Function MinPoint() As PointF

    End Function
End Class
