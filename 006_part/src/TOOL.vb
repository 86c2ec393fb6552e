' Maps mouse and key events to edits on the shared CAD state, one TOOL subclass per interaction
' mode. CAD.DrawBase holds the shape being built, CAD.SeleBase and CAD.SeleGPoint hold the
' selection, CAD.Document holds committed shapes, and CAD.TooL holds the active tool. Drawing
' tools update DrawBase in MouseMove and commit it on a left click. Selection modes call Pickup
' and then move, delete or clone CAD.SeleBase. A right click usually swaps CAD.TooL back to a new
' FreeTOOL.
Imports Chameleon
''' <summary>
''' 选择状态
''' </summary>
Public Class FreeTOOL
    Inherits TOOL
    ''' <summary>
    ''' LeftMouseDown gates dragging, and PtLx/PtLy keep the mouse position from the previous event
    ''' so each move applies only the increment.
    ''' </summary>
    Dim LeftMouseDown As Boolean = False
    Dim PtLx As Single = 0, PtLy As Single = 0
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' After Pickup(False), the property grid shows whatever CAD.SeleBase now holds, or is
            ' cleared when it is Nothing.
            Me.Pickup(False)
            If CAD.SeleBase IsNot Nothing Then
                Form1.PropertyGrid1.SelectedObject = CAD.SeleBase
            Else
                Form1.PropertyGrid1.SelectedObject = Nothing
            End If
            PtLx = CAD.MousePoint.X
            PtLy = CAD.MousePoint.Y
            LeftMouseDown = True
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            ' A right click drops the selection: SelectUp runs first, then SeleBase is cleared.
            Me.SelectUp()
            CAD.SeleBase = Nothing
        End If
    End Sub
    Public Overrides Sub MouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        LeftMouseDown = False
    End Sub
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If LeftMouseDown Then
            ' The offset is taken from the last recorded point. For example, a previous point of
            ' (10,5) and a current one of (13,4) give Move(3,-1). The baseline is then reset, so
            ' the same offset is not applied twice.
            Dim nX As Single = CAD.MousePoint.X - PtLx
            Dim nY As Single = CAD.MousePoint.Y - PtLy
            ' A selected grip point takes priority, so only that point moves and the whole shape
            ' stays put.
            If CAD.SeleGPoint IsNot Nothing Then
                CAD.SeleGPoint.Move(nX, nY)
            ElseIf CAD.SeleBase IsNot Nothing Then
                CAD.SeleBase.Move(nX, nY)
                CAD.SeleBase = CAD.SeleBase
            End If
            PtLx = CAD.MousePoint.X
            PtLy = CAD.MousePoint.Y
        End If
    End Sub
    ''' <summary>
    ''' Arrow keys nudge by one unit, with Up as +Y and Down as -Y. Any other key leaves both
    ''' offsets at 0 but still calls Move and redraws.
    ''' </summary>
    Public Overrides Sub KeyDown(ByVal e As System.Windows.Forms.Keys)
        Dim nX As Single = 0, nY As Single = 0
        If e = Windows.Forms.Keys.Left Then
            nX = -1
        ElseIf e = Windows.Forms.Keys.Right Then
            nX = 1
        ElseIf e = Windows.Forms.Keys.Down Then
            nY = -1
        ElseIf e = Windows.Forms.Keys.Up Then
            nY = 1
        End If
        If CAD.SeleBase IsNot Nothing Then
            If CAD.SeleGPoint IsNot Nothing Then
                CAD.SeleGPoint.Move(nX, nY)
            Else
                CAD.SeleBase.Move(nX, nY)
            End If
        Else
            ' With nothing selected, every shape in ModelSpace is shifted, so the whole drawing
            ' pans.
            For x As Integer = 0 To CAD.Document.ModelSpace.Count - 1
                CAD.Document.ModelSpace.Item(x).Move(nX, nY)
            Next
        End If
        CAD.DrawShap()
    End Sub
End Class
''' <summary>
''' 画线
''' </summary>
Public Class DrawLine
    Inherits TOOL
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Each left click commits the line in progress and starts a zero-length line at the
            ' click, so consecutive lines share end points.
            If CAD.DrawBase IsNot Nothing Then CAD.Document.Add(CAD.DrawBase)
            CAD.DrawBase = New cLine(CAD.MousePoint, CAD.MousePoint)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            CAD.TooL = New FreeTOOL
        End If
    End Sub
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The end point follows the mouse, giving a rubber-band preview.
        If CAD.DrawBase IsNot Nothing Then DirectCast(CAD.DrawBase, cLine).EPoint = CAD.MousePoint
    End Sub
End Class


Public Class DrawLineS
    Inherits TOOL
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If CAD.DrawBase IsNot Nothing Then
                ' The last point always floats with the mouse. A click freezes it by appending a
                ' new floating point at the same position.
                Dim cLine As cLineS = CAD.DrawBase
                cLine.Add(CAD.MousePoint)
            Else
                ' A new polyline starts with two points at the click: a fixed first point and a
                ' floating one.
                CAD.DrawBase = New cLineS
                CType(CAD.DrawBase, cLineS).Add(CAD.MousePoint)
                CType(CAD.DrawBase, cLineS).Add(CAD.MousePoint)
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            If CAD.DrawBase IsNot Nothing Then
                Dim mLine As cLineS = CAD.DrawBase
                ' More than two points means at least two fixed points. For clicks at A and B,
                ' PointS is A, B, floating; the floating point is removed, A, B is committed, and
                ' the tool stays active for a new polyline. With fewer points, the tool reverts to
                ' FreeTOOL.
                If mLine.PointS.Count > 2 Then
                    mLine.PointS.RemoveAt(mLine.PointS.Count - 1)
                    CAD.Document.Add(mLine)
                    CAD.DrawBase = Nothing
                Else
                    CAD.TooL = New FreeTOOL
                End If
            Else
                CAD.TooL = New FreeTOOL
            End If
        End If
    End Sub
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If CAD.DrawBase IsNot Nothing Then
            Dim cLine As cLineS = CAD.DrawBase
            cLine.PointS(cLine.PointS.Count - 1) = CAD.MousePoint
        End If
    End Sub
End Class
''' <summary>
''' 画文本
''' </summary>
Public Class DrawText
    Inherits TOOL
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Each left click adds a new cText at the mouse. This tool never assigns DrawBase, so
            ' MouseMove acts only on a cText already held there.
            CAD.Document.Add(GetText)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            CAD.TooL = New FreeTOOL
        End If
    End Sub
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If TypeOf CAD.DrawBase Is cText Then DirectCast(CAD.DrawBase, cText).InPoint = CAD.MousePoint
    End Sub
    Public Function GetText() As cText
        Dim mText As New cText
        mText.Text = 关集库.整数
        mText.InPoint = CAD.MousePoint
        Return mText
    End Function
End Class
''' <summary>
''' 画圆
''' </summary>
Public Class DrawCircle
    Inherits TOOL
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' A circle takes two clicks: the first sets the centre with radius 0, and the second
            ' commits it.
            If CAD.DrawBase IsNot Nothing Then
                CAD.Document.Add(CAD.DrawBase)
                CAD.DrawBase = Nothing
            Else
                CAD.DrawBase = New cCircle(CAD.MousePoint, 0)
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            CAD.TooL = New FreeTOOL
        End If
    End Sub
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If CAD.DrawBase IsNot Nothing Then
            Dim mCircle As cCircle = CAD.DrawBase
            ' The radius is recomputed on every move as the length of the segment from the centre
            ' to the mouse.
            Dim mLine As New X_LineF(mCircle.InPoint, CAD.MousePoint)
            mCircle.Radius = mLine.GetLength
        End If
    End Sub
End Class
''' <summary>
''' 画表格
''' </summary>
Public Class DrawRow
    Inherits TOOL
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Works like DrawText: each left click adds a new cRow at the mouse position.
            CAD.Document.Add(GetText)
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            CAD.TooL = New FreeTOOL
        End If
    End Sub
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If TypeOf CAD.DrawBase Is cRow Then DirectCast(CAD.DrawBase, cRow).InPoint = CAD.MousePoint
    End Sub
    Public Function GetText() As cRow
        Dim mText As New cRow
        mText.InPoint = CAD.MousePoint
        Return mText
    End Function
End Class
Public Class DeleteMode
    Inherits TOOL
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.Pickup(False)
            If CAD.SeleBase IsNot Nothing Then
                ' The grip point and GPointS are cleared before removal, so no grips of the
                ' deleted shape stay selected.
                CAD.SeleGPoint = Nothing
                CAD.GPointS.Clear()
                CAD.Document.ModelSpace.Remove(CAD.SeleBase)
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            CAD.TooL = New FreeTOOL
        End If
    End Sub
End Class
Public Class CopyMode
    Inherits TOOL
    Dim PtLx As Single = 0, PtLy As Single = 0
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The first click picks a shape and holds a deep clone of it in DrawBase, which then
            ' follows the mouse. Each later click adds a fresh deep clone, so several copies can
            ' be stamped. The moving DrawBase never becomes one of the stored shapes.
            If CAD.DrawBase Is Nothing Then
                Me.Pickup(False)
                If CAD.SeleBase IsNot Nothing Then
                    CAD.DrawBase = Module2.DepthClone(CAD.SeleBase)
                    PtLx = CAD.MousePoint.X
                    PtLy = CAD.MousePoint.Y
                End If
            Else
                CAD.Document.ModelSpace.Add(Module2.DepthClone(CAD.DrawBase))
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            CAD.TooL = New FreeTOOL
        End If
    End Sub
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        If CAD.DrawBase IsNot Nothing Then
            ' Uses the same incremental offset as FreeTOOL, measured from the pick point or the
            ' previous move.
            Dim nX As Single = CAD.MousePoint.X - PtLx
            Dim nY As Single = CAD.MousePoint.Y - PtLy
            CAD.DrawBase.Move(nX, nY)
            PtLx = CAD.MousePoint.X
            PtLy = CAD.MousePoint.Y
        End If
    End Sub
End Class
