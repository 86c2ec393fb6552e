' Delete tool. A left click picks an object and removes it from model space only after OK is
' chosen in the confirmation box. A right click returns to FreeTOOL.
Imports Chameleon
Public Class DeleteMode
    Inherits TOOL
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

        If e.Button = Windows.Forms.MouseButtons.Left Then
            Pickup(False)
            If CAD.SeleBase Is Nothing = False Then

                If MsgBox("确认删除", MsgBoxStyle.OkCancel, "删除") = MsgBoxResult.Ok Then
                    CAD.Document.ModelSpace.Remove(CAD.SeleBase)
                End If

            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            CAD.TooL = New FreeTOOL()
        End If

    End Sub

End Class
