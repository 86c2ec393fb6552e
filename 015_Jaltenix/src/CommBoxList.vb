''' <summary>带图的下拉框：每项的字前画 ImageList 中同序号的图（DialogFSZ 的板样式）</summary>
Public Class CommBoxList
    Inherits ComboBox
    Public Property ImageList As ImageList

    ''' <summary>
    ''' Runs only when DrawMode is an owner-draw mode; each item gets the image with its own index,
    ''' and items beyond the image count are drawn as text only.
    ''' </summary>
    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
        e.DrawBackground()
        If e.Index < 0 Then Return
        Dim x As Integer = e.Bounds.X
        If ImageList IsNot Nothing AndAlso e.Index < ImageList.Images.Count Then
            ImageList.Draw(e.Graphics, x, e.Bounds.Y, e.Index)
            x += ImageList.ImageSize.Width + 2
        End If
        Using b As New SolidBrush(e.ForeColor)
            ' The text starts 2 pixels after the image and is centred vertically in the item
            ' bounds.
            e.Graphics.DrawString(Items(e.Index).ToString, e.Font, b, x, e.Bounds.Y + (e.Bounds.Height - e.Font.Height) / 2)
        End Using
        e.DrawFocusRectangle()
    End Sub
End Class
