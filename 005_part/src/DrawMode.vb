' Places the shape held in CAD.DrawBase. A left click commits it and returns to FreeTOOL, while a
' right click returns to FreeTOOL without committing.
Imports Chameleon
Public Class DrawMode
    Inherits TOOL
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If CAD.DrawBase Is Nothing = False Then
                ' This adds the shape through Document.Add, not ModelSpace.Add as the copy tool
                ' does.
                CAD.Document.Add(CAD.DrawBase)
            End If
            CAD.DrawBase = Nothing
            CAD.TooL = New FreeTOOL()
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            ' DrawBase is not cleared on this path.
            CAD.TooL = New FreeTOOL()
        End If

    End Sub
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)

        ' Only a Y_Block preview follows the pointer, because its InPoint is set to the mouse
        ' position.
        If TypeOf CAD.DrawBase Is Y_Block Then
            CType(CAD.DrawBase, Y_Block).InPoint = CAD.MousePoint
        End If

    End Sub
End Class
