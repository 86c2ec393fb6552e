' Base input handler bound to a Film through CAD, with empty mouse and key hooks for subclasses.
' Pickup hit-tests CAD.HitRect first against grip points, then against document shapes, then
' against grip points again.
Imports System.Windows.Forms
Public Class TOOL
    Public CAD As Film = Nothing
    Public Overridable Sub MouseDown(e As MouseEventArgs)
    End Sub
    Public Overridable Sub MouseUp(e As MouseEventArgs)
    End Sub
    Public Overridable Sub MouseMove(e As MouseEventArgs)
    End Sub
    Public Overridable Sub KeyDown(keyData As Keys)
    End Sub
    Public Sub SelectUp()
        If CAD IsNot Nothing AndAlso CAD.Document IsNot Nothing Then
            CAD.Document.SelectUp()
        End If
    End Sub
    Public Sub Pickup(Optional ByVal isOpen As Boolean = False)
        ' The current grip point is kept if HitRect still covers it.
        If CAD.SeleGPoint IsNot Nothing AndAlso CAD.SeleGPoint.Pickup(CAD.HitRect) Then Return
        ' Scanning backward takes the highest-index grip point under HitRect.
        For i As Integer = CAD.GPointS.Count - 1 To 0 Step -1
            If CAD.GPointS(i).Pickup(CAD.HitRect) Then
                CAD.SeleGPoint = CAD.GPointS(i)
                Return
            End If
        Next
        ' The previous selection is cleared before the shapes are tested.
        CAD.SeleBase = Nothing
        SelectUp()
        If CAD IsNot Nothing AndAlso CAD.Document IsNot Nothing Then
            ' Exit For keeps only the highest-index shape that reports a hit.
            For i As Integer = CAD.Document.Count - 1 To 0 Step -1
                If CAD.Document.Item(i).Pickup(CAD.HitRect, isOpen) Then
                    CAD.Document.Item(i).Show = DrawType.Edit
                    CAD.SeleBase = CAD.Document.Item(i)
                    Exit For
                End If
            Next
        End If
        ' This loop has no exit, so the lowest-index hit is assigned last: if grips 3 and 1 both
        ' hit, SeleGPoint ends at 1.
        For i As Integer = CAD.GPointS.Count - 1 To 0 Step -1
            If CAD.GPointS(i).Pickup(CAD.HitRect) Then
                CAD.SeleGPoint = CAD.GPointS(i)
            End If
        Next
    End Sub
End Class
