Imports Chameleon
Imports 模块设计器

''' <summary>The rules under the windows: material rows, deep copies, picking and centring.</summary>
Public Class RuleTests
    Private Shared Function Named(name As String, text As String) As cText
        ' The helper builds a text whose Name is what other parts use to refer to it.
        Return New cText With {.Name = name, .Text = text}
    End Function

    <Fact>
    Public Sub GetClass_writes_the_rows_of_the_chosen_parts_with_named_texts_resolved()
        ' The fields after the first ";" in OutRow, and Quantity and Remark, are names of texts.
        ' They are resolved to L → 3000, B → 150, N → 10 and R → 西侧, and the two OutRow names are
        ' joined as "3000;150".
        Dim top As New cRow With {.Name = "人防墙", .OutRow = "10000;L;B", .Diameter = "1L40X4", .Quantity = "N", .Remark = "R", .OutPos = 部位.上部}
        Dim bottom As New cRow With {.Name = "底板", .OutRow = "20000", .Quantity = "2", .OutPos = 部位.下部}
        Dim shapes As New List(Of BaseShape) From {Named("L", "3000"), Named("N", "10"), Named("B", "150"), Named("R", "西侧"), top, bottom}
        Dim list As New ArrayList
        ' The positions chosen by {2} match only the top part's OutPos, so exactly one row is
        ' written.
        GetClass(shapes, list, {2})
        Assert.Equal({"人防墙", "10000", "3000;150", "1L40X4", "10", "西侧", ""}, CType(list.Cast(Of Object).Single, String()))
        list.Clear()
        GetClass(shapes, list, {1, 0})
        ' The bottom part refers to no named texts, so its empty cells stay "".
        Assert.Equal({"底板", "20000", "", "", "2", "", ""}, CType(list.Cast(Of Object).Single, String()))
    End Sub

    <Fact>
    Public Sub DepthClone_gives_a_copy_that_changes_apart_from_the_original()
        Dim block As New Y_Block With {.InPoint = New PointF(10, 20)}
        Dim text = Named("L", "3000")
        text.ModPoint = block
        block.ModelSpace.Add(text)
        ' DepthClone copies the whole graph, including the text held in ModelSpace.
        Dim copy As Y_Block = DepthClone(block)
        copy.Move(5, 5)
        Dim copied As cText = copy.ModelSpace(0)
        copied.Text = "4500"
        Assert.Equal(New PointF(10, 20), block.InPoint)
        Assert.Equal("3000", text.Text)
        ' The copied text points back to the copy, not to the original block.
        Assert.Same(copy, copied.ModPoint)
    End Sub

    <Fact>
    Public Sub A_segment_meets_a_rectangle_when_an_end_is_inside_or_it_crosses_an_edge()
        Dim rect As New RectangleF(0, 0, 10, 10)
        ' The end (5, 5) lies inside the rectangle.
        Assert.True(New X_LineF(5, 5, 50, 50).isIntersect(rect))
        ' Both ends lie outside, but the segment crosses the left and right edges.
        Assert.True(New X_LineF(-5, 5, 15, 5).isIntersect(rect))
        ' The segment runs at y = 12, above the rectangle's top at 10.
        Assert.False(New X_LineF(-5, 12, 15, 12).isIntersect(rect))
        ' The whole segment lies right of x = 10.
        Assert.False(New X_LineF(20, 0, 30, 10).isIntersect(rect))
    End Sub

    <Fact>
    Public Sub SetCenterMatrix_puts_the_point_or_the_extents_centre_in_the_middle_of_the_canvas()
        Using film As New Film With {.Size = New Size(400, 300)}
            film.SetCenterMatrix(2, 100, 50)
            Assert.Equal(New Point(200, 150), film.GetFromPoint(100, 50))
            ' At zoom 2, +10 in x is +20 pixels, and +10 in y is -20 pixels, because drawing Y
            ' runs upward.
            Assert.Equal(New Point(220, 130), film.GetFromPoint(110, 60))
            ' The extents are 400 × 100 on a 400 × 300 canvas, so zoom = min(400 / 400, 300 / 100)
            ' = 1. The centre (200, 50) lands at pixel (200, 150), and (0, 0) lands at (0, 200).
            film.SetCenterMatrix(New PointF(0, 0), New PointF(400, 100))
            Assert.Equal(1.0F, film.Zoom)
            Assert.Equal(New Point(200, 150), film.GetFromPoint(200, 50))
            Assert.Equal(New Point(0, 200), film.GetFromPoint(0, 0))
            '显示全部：块的范围由其中的图形定出，空块只占插入点
            Dim outline As New Y_LineS
            outline.Add(10, 20) : outline.Add(50, 60)
            Dim block As New Y_Block With {.InPoint = New PointF(100, 300)}
            block.ModelSpace.Add(outline)
            film.Document.Add(block)
            film.Document.Add(New Y_Block With {.InPoint = New PointF(130, 340)})
            ' The outline offset by the insert point spans (110, 320)..(150, 360), and the empty
            ' block at (130, 340) lies inside it. The zoom is min(400 / 40, 300 / 40) = 7.5,
            ' centred on (130, 340).
            film.DisplayAll()
            Assert.Equal(7.5F, film.Zoom)
            Assert.Equal(New Point(200, 150), film.GetFromPoint(130, 340))
        End Using
    End Sub
End Class
