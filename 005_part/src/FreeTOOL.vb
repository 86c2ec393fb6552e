' Default tool for selecting and dragging. A left press clears the selection, then runs SelectText
' to start inline text editing or to select a block. It records the press point and arms a drag
' that MouseMove carries out until any button is released. A right press calls SelectUp and clears
' the selection.
Imports Chameleon
Public Class FreeTOOL
    Inherits TOOL
    Public Sub New()

    End Sub
    ''' <summary>
    ''' This is true only between a left press and the next mouse release, so moving the mouse
    ''' without a press drags nothing.
    ''' </summary>
    Dim LeftMouseDown As Boolean = False
    Dim PtLx As Single = 0, PtLy As Single = 0
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then

            CAD.SeleBase = Nothing

            SelectText()

            PtLx = CAD.MousePoint.X
            PtLy = CAD.MousePoint.Y
            LeftMouseDown = True
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            SelectUp()

            CAD.SeleBase = Nothing
        End If

    End Sub
    Public Overrides Sub MouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        LeftMouseDown = False
    End Sub
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)

        If LeftMouseDown Then
            Dim X = CAD.MousePoint.X - PtLx
            Dim Y = CAD.MousePoint.Y - PtLy
            ' A selected grip point takes priority over the selected object, and the object does
            ' not move while a grip point is set.
            If CAD.SeleGPoint Is Nothing = False Then
                CAD.SeleGPoint.Move(X, Y)

            ElseIf CAD.SeleBase Is Nothing = False Then
                CAD.SeleBase.Move(X, Y)
                CAD.SeleBase = CAD.SeleBase
            End If

            ' Recording the point after each move keeps every step an incremental delta, as in the
            ' copy tool.
            PtLx = CAD.MousePoint.X
            PtLy = CAD.MousePoint.Y
        End If

    End Sub
    ''' <summary>
    ''' Scans model space for Y_Block entries and tests each child against the hit rectangle after
    ''' shifting that rectangle into the block's local coordinates. For example, a hit X of 105
    ''' against a block InPoint X of 100 tests the children at X 5. The first child hit ends the
    ''' search. A cText child is hidden and replaced by a focused text box with all its text
    ''' selected, while any other child selects the whole block.
    ''' </summary>
    Private Sub SelectText()

        For i = 0 To CAD.Document.ModelSpace.Count - 1
            If TypeOf CAD.Document.ModelSpace(i) Is Y_Block Then
                Dim YU = CType(CAD.Document.ModelSpace(i), Y_Block)
                Dim Rect As RectangleF = CAD.HitRect
                Rect.X -= YU.InPoint.X
                Rect.Y -= YU.InPoint.Y
                For j = 0 To YU.ModelSpace.Count - 1
                    If YU.ModelSpace.Item(j).Pickup(Rect, True) Then
                        If TypeOf YU.ModelSpace.Item(j) Is cText Then

                            YU.ModelSpace.Item(j).Show = DrawType.Invisible

                            Dim MemText = CType(YU.ModelSpace.Item(j), cText).GetTextBox

                            CType(CAD, System.Windows.Forms.Control).Controls.Add(MemText)
                            CAD.SetControl()
                            MemText.Focus()
                            MemText.SelectAll()
                        Else
                            CAD.SeleBase = YU
                        End If
                        Exit Sub
                    End If
                Next
            End If
        Next
    End Sub
End Class
