Imports CadApplication.CADDraw
''' <summary>梁窗口的常用工具：左键选中钢筋（或跨、标注），下方提示选中的筋</summary>
Public Class GngJingTooL
    Inherits ToolBase
    Public Sub New(ByVal e As CAD_Draw)
        CAD_Draw = e
        CAD_Draw.MStyle = MouseStyle.点选
    End Sub
    Public Overrides Sub MouseDown(ByVal e As MouseEventArgs)
        If e.Button <> MouseButtons.Left Then Return
        ' After these selection calls, the hint is filled only when the first selected shape is a
        ' 钢筋, with its Row("") values joined by spaces. Any other shape clears the hint.
        LayersSelectUp()
        Pickup()
        Dim g = TryCast(CAD_Draw.SeleBaseShape(0), 钢筋)
        CAD_Draw.EditeString = If(g Is Nothing, "", String.Join(" ", g.Row("")).Trim)
        CAD_Draw.DrawShap()
    End Sub
End Class
