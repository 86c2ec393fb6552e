''' <summary>
''' Deletion tool that collects shapes and removes them later. The constructor and each left click
''' move whatever sits in SeleBaseShape(0) into OBS and empty that slot. A right click then removes
''' every collected shape from Document at once. A right click with nothing collected switches to
''' ZhuTooL3 instead.
''' </summary>
Public Class 删除
    Inherits CadApplication.CADDraw.ToolBase
    ''' <summary>
    ''' Picked shapes not yet removed; a shape picked twice is listed twice, so Remove is called for
    ''' it twice.
    ''' </summary>
    Private OBS As New ArrayList
    Public Sub New(ByVal e As CadApplication.CADDraw.CAD_Draw)
        CAD_Draw = e
        CAD_Draw.MStyle = CadApplication.CADDraw.MouseStyle.十
        CAD_Draw.EditeString = "删除"
        CAD_Draw.Cursor = 梁分析.Cursor十
        CAD_Draw.光标1 = CAD_Draw.Cursor
        If CAD_Draw.SeleBaseShape(0) IsNot Nothing Then
            OBS.Add(CAD_Draw.SeleBaseShape(0))
            CAD_Draw.SeleBaseShape(0) = Nothing
        End If
        CType(CAD_Draw.ParentForm, ZhuForm).SaveCX()
    End Sub
    Public Overrides Sub MouseDown(ByVal e As MouseEventArgs)

        If (e.Button = Windows.Forms.MouseButtons.Right) Then
            If OBS.Count > 0 Then
                For i As Integer = 0 To OBS.Count - 1
                    CAD_Draw.Document.Remove(OBS(i))
                Next
                OBS.Clear()
                ' The tool stays active after the removal, so further shapes can be picked and
                ' removed the same way.
                CType(CAD_Draw.ParentForm, ZhuForm).SaveCX()
            Else
                ' With nothing collected, 撤销器.Pop follows the SaveCX made in the constructor, and
                ' then the tool hands over to ZhuTooL3.
                CType(CAD_Draw.ParentForm, ZhuForm).撤销器.Pop()
                SelectUp()
                CAD_Draw.BaseTool = New ZhuTooL3(CAD_Draw)
            End If

        End If
        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            SelectOut()
            If CAD_Draw.SeleBaseShape(0) IsNot Nothing Then
                OBS.Add(CAD_Draw.SeleBaseShape(0))
                CAD_Draw.SeleBaseShape(0) = Nothing
            End If
        End If
    End Sub
End Class
