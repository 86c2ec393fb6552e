' Copy tool. The first left click picks an object and stores a deep clone of it in CAD.DrawBase as
' a floating preview that follows the mouse. Each later left click adds a further deep clone of
' that preview to model space, and a right click switches back to FreeTOOL.
Imports Chameleon
Public Class CopyMode
    Inherits TOOL
    Public Sub New()

    End Sub
    Dim PtLx As Single = 0, PtLy As Single = 0
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then

            If CAD.DrawBase Is Nothing = True Then


                Pickup(False)

                If CAD.SeleBase Is Nothing = False Then
                    ' The start point is recorded only when a clone is made. If Pickup selects
                    ' nothing, DrawBase stays Nothing and the next left click tries to pick again.
                    CAD.DrawBase = Module2.DepthClone(CAD.SeleBase)


                    PtLx = CAD.MousePoint.X
                    PtLy = CAD.MousePoint.Y

                End If
            Else
                ' The preview is cloned again so that each placed copy stays independent of the
                ' preview, which keeps moving.
                CAD.Document.ModelSpace.Add(Module2.DepthClone(CAD.DrawBase))
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            CAD.TooL = New FreeTOOL()
        End If

    End Sub
    Public Overrides Sub MouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)

        If CAD.DrawBase Is Nothing = False Then
            ' The preview moves only by the change since the last event. For example, a last point
            ' of (10,5) and a current point of (13,9) move it by (3,4).
            Dim X = CAD.MousePoint.X - PtLx
            Dim Y = CAD.MousePoint.Y - PtLy

            CAD.DrawBase.Move(X, Y)


            PtLx = CAD.MousePoint.X
            PtLy = CAD.MousePoint.Y
        End If

    End Sub
End Class
