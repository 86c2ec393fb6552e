' Builds a J_LineS2 polyline one left click at a time and adds it to the document on right click.
' Its last point is a floating point that MouseMove keeps under the cursor. Each click fixes that
' point and adds a new floating one. Right click drops the floating point before adding the line.
Imports System.Windows
Imports CadApplication
Imports CadApplication.CADDraw
Public Class Tool放置分界线
    Inherits CadApplication.CADDraw.ToolBase
    Sub New(e As CAD_Draw)
        Me.CAD_Draw = e
        Me.CAD_Draw.MStyle = CADDraw.MouseStyle.Msg_9
        Me.CAD_Draw.EditeString = "请选择界线起始点"
        Me.CAD_Draw.DrawObject = New J_LineS2
    End Sub

    Public Overrides Sub MouseDown(e As system.windows.forms.mouseeventargs)
        If e.Button = Forms.MouseButtons.Right Then
            ' Count above 2 means at least two fixed points plus the floating one, e.g. clicks A
            ' and B give A, B, cursor. Otherwise nothing is added.
            If CType(CAD_Draw.DrawObject, J_LineS2).Count > 2 Then
                CType(CAD_Draw.ParentForm, Lang_Form).SaveCX()
                ' Drops the floating cursor point so only clicked points remain.
                CType(CAD_Draw.DrawObject, J_LineS2).Controls.RemoveAt(CType(CAD_Draw.DrawObject, J_LineS2).Count - 1)
                CAD_Draw.Document.Add(CAD_Draw.DrawObject)
                CAD_Draw.DrawObject = Nothing
            End If
            Me.CAD_Draw.BaseTool = New GngJingTooL(CAD_Draw)
            Me.CAD_Draw.EditeString = ""
        End If

        If e.Button = Forms.MouseButtons.Left Then
            If CType(CAD_Draw.DrawObject, J_LineS2).Count > 0 Then
                CType(CAD_Draw.DrawObject, J_LineS2).Add(CAD_Draw.MousePoint)
            Else
                ' The first click adds two points: the fixed start and the floating point that
                ' MouseMove moves.
                CType(CAD_Draw.DrawObject, J_LineS2).Add(CAD_Draw.MousePoint)
                CType(CAD_Draw.DrawObject, J_LineS2).Add(CAD_Draw.MousePoint)
            End If
        End If
    End Sub

    Public Overrides Sub MouseMove(e As system.windows.forms.mouseeventargs)
        ' Checks the type because DrawObject is set to Nothing after a right click.
        If TypeOf CAD_Draw.DrawObject Is J_LineS2 AndAlso CType(CAD_Draw.DrawObject, J_LineS2).Count > 0 Then
            CType(CAD_Draw.DrawObject, J_LineS2).Controls(CType(CAD_Draw.DrawObject, J_LineS2).Count - 1) = New C_PointF(CAD_Draw.MousePoint)
        End If
    End Sub
End Class
