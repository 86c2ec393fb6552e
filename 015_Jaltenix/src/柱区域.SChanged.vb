Imports CadApplication.CADDraw
Partial Public Class 柱区域
    ''' <summary>
    ''' 框变了大小：三个标注放在框的左下，离左边 1000（说明文字写在它们左边），下插在底边上 100，上接、名称依次高 350
    ''' </summary>
    Private Sub SChanged(ByVal sender As Object)
        Dim r = Rectangle
        ' Controls 3, 2 and 4 get Y offsets 100, 450 and 800 below r.Top; for example, r.Top 0
        ' puts control 4 at 800.
        Dim order = {3, 2, 4}
        For i = 0 To 2
            CType(Controls(order(i)), CAD_Text).InsertionPoint = New PointF(r.Left + 1000, r.Top + 100 + 350 * i)
        Next
    End Sub
End Class
