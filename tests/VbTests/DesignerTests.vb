Imports Chameleon
Imports 模块设计器

''' <summary>The template designer (006): Form1 as the program starts it, its tools, grid and files.</summary>
Public Class DesignerTests
    ''' <summary>Runs the job on the designer's window (its default instance, which Module1 and the tools use), then closes it.</summary>
    Private Sub WithDesigner(job As Action(Of Form1, Film))
        ' Dispose runs in the Finally block, so a failing assertion inside job still closes the
        ' window before the next test.
        Dim form = Designer()
        Try
            job(form, Member(form, "Film1"))
        Finally
            form.Dispose()
        End Try
    End Sub

    ''' <summary>Draws an outline, a text and a row with the tool buttons; right clicks end each tool.</summary>
    Private Sub DrawTemplate(form As Form1, film As Film)
        ' ToolStripButton2 takes the four corners, 50..450 by 250..350, as an outline, and two
        ' right clicks end it.
        ClickItem(form, "ToolStripButton2")
        For Each p In {New PointF(50, 250), New PointF(450, 250), New PointF(450, 350), New PointF(50, 350)}
            Click(film, p.X, p.Y)
        Next
        Click(film, 0, 0, MouseButtons.Right) : Click(film, 0, 0, MouseButtons.Right)
        ' The text goes at 230,380 and the row at 50,230. The outline, text and row are drawn in
        ' that order, and the tests index ModelSpace by that order.
        ClickItem(form, "ToolStripButton4")
        Click(film, 230, 380) : Click(film, 0, 0, MouseButtons.Right)
        ClickItem(form, "ToolStripButton5")
        Click(film, 50, 230) : Click(film, 0, 0, MouseButtons.Right)
    End Sub

    <Fact>
    Public Sub The_tool_buttons_draw_a_line_an_outline_a_circle_a_text_and_a_row_where_the_mouse_clicks()
        WithDesigner(Sub(form, film)
                         ' The line runs from (100,300) to (200,350). The circle has its centre at
                         ' (300,300) and passes through (330,340), which is 30 and 40 away, so its
                         ' radius is 50.
                         ClickItem(form, "ToolStripButton1")
                         Click(film, 100, 300) : Click(film, 200, 350) : Click(film, 0, 0, MouseButtons.Right)
                         ClickItem(form, "ToolStripButton3")
                         Click(film, 300, 300) : Click(film, 330, 340) : Click(film, 0, 0, MouseButtons.Right)
                         DrawTemplate(form, film)
                         Dim shapes = film.Document.ModelSpace
                         Assert.Equal({"cLine", "cCircle", "cLineS", "cText", "cRow"}, shapes.Select(Function(s) s.GetType.Name))
                         Assert.Equal(New PointF(100, 300), CType(shapes(0), cLine).SPoint)
                         Assert.Equal(New PointF(200, 350), CType(shapes(0), cLine).EPoint)
                         Assert.Equal(50.0F, CType(shapes(1), cCircle).Radius)
                         Assert.Equal(4, CType(shapes(2), cLineS).PointS.Count)
                         ' A new text starts with the content "0".
                         Assert.Equal("0", CType(shapes(3), cText).Text)
                         Assert.Equal(New PointF(230, 380), CType(shapes(3), cText).InPoint)
                         Assert.Equal(New PointF(50, 230), CType(shapes(4), cRow).InPoint)
                         ' Once every tool has been ended by right clicks, the film is back on
                         ' FreeTOOL.
                         Assert.Equal("FreeTOOL", film.TooL.GetType.Name)
                     End Sub)
    End Sub

    <Fact>
    Public Sub A_clicked_row_is_edited_in_the_property_grid_and_its_sketch_in_the_code_editor()
        WithDesigner(Sub(form, film)
                         DrawTemplate(form, film)
                         Dim row As cRow = film.Document.ModelSpace.Last
                         ' The point (51,229) is one unit from the row's insertion point (50,230),
                         ' which is close enough to select the row into PropertyGrid1.
                         Click(film, 51, 229)
                         Dim grid As PropertyGrid = Member(form, "PropertyGrid1")
                         Assert.Same(row, grid.SelectedObject)

                         ' The selected item is walked up to the root and then two levels down,
                         ' category and then property, so that items can be found by their labels.
                         Dim root = grid.SelectedGridItem
                         While root.Parent IsNot Nothing : root = root.Parent : End While
                         Dim items = root.GridItems.Cast(Of GridItem).SelectMany(Function(c) c.GridItems.Cast(Of GridItem)).ToList
                         ' PropertyGridTextBox is the grid's in-place editor. Its inner TextBox
                         ' takes the typed text, and the protected ProcessDialogKey with Enter
                         ' commits it as a key press would.
                         Dim box = Modal.Controls(grid).First(Function(c) c.GetType.Name = "PropertyGridTextBox")
                         items.First(Function(g) g.Label = "1.构件号").Select()
                         Dim typed = Modal.Controls(box).OfType(Of TextBox).First
                         typed.Text = "人防墙"
                         GetType(Control).GetMethod("ProcessDialogKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(typed, {Keys.Enter})
                         Assert.Equal("人防墙", row.Name)

                         items.First(Function(g) g.Label = "3.简图").Select()
                         ' The 简图 item opens a modal editor through its visible button, and the
                         ' reply types into TextBox1 and presses OK.
                         Reply(Sub(editor)
                                   CType(Member(editor, "TextBox1"), TextBox).Text = "10000;L"
                                   CType(Member(editor, "OK_Button"), Button).PerformClick()
                               End Sub)
                         Modal.Controls(box).OfType(Of Button).First(Function(b) b.Visible).PerformClick()
                         Assert.Equal("10000;L", row.OutRow)
                     End Sub)
    End Sub

    <Fact>
    Public Sub Copy_places_a_moved_copy_and_delete_removes_the_clicked_shape()
        WithDesigner(Sub(form, film)
                         ClickItem(form, "ToolStripButton1")
                         Click(film, 100, 300) : Click(film, 200, 300) : Click(film, 0, 0, MouseButtons.Right)
                         ClickItem(form, "ToolStripButton8")
                         ' The copy base moves from (150,300) to (150,350), an offset of (0,50),
                         ' so the copy starts at (100,350) and the original stays at (100,300).
                         Click(film, 150, 300) : Click(film, 150, 350) : Click(film, 0, 0, MouseButtons.Right)
                         Dim lines = film.Document.ModelSpace.Cast(Of cLine).ToList
                         Assert.Equal(2, lines.Count)
                         Assert.Equal(New PointF(100, 350), lines(1).SPoint)
                         Assert.Equal(New PointF(100, 300), lines(0).SPoint)

                         ClickItem(form, "ToolStripButton7")
                         ' The point (150,300) lies on the original line. After the delete only
                         ' the copy remains, and the picked points are cleared.
                         Click(film, 150, 300)
                         Assert.Same(lines(1), film.Document.ModelSpace.Single)
                         Assert.Empty(film.GPointS)
                     End Sub)
    End Sub

    <Fact>
    Public Sub A_template_saved_as_mda_opens_again_with_its_shapes_and_names()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "vbtests.mda")
        ' File.Delete does not throw for a missing file, and deleting first means the Exists check
        ' proves this save wrote the file.
        IO.File.Delete(path)
        WithDesigner(Sub(form, film)
                         DrawTemplate(form, film)
                         ' Because the outline, text and row were drawn in that order, index 1 is
                         ' the text and index 2 is the row.
                         Dim text As cText = film.Document.ModelSpace(1)
                         text.Name = "L" : text.Text = "3000"
                         Dim row As cRow = film.Document.ModelSpace(2)
                         row.Name = "人防墙" : row.OutRow = "10000;L" : row.Diameter = "1L40X4" : row.OutPos = 部位.上部
                         ' FileString is shared in Module1. It is set to the temp path for the
                         ' save and cleared in the Finally block, so its value does not reach
                         ' other tests.
                         SetMember(GetType(Module1), "FileString", path)
                         Try
                             ClickItem(form, "保存ToolStripMenuItem")
                             Assert.True(IO.File.Exists(path))
                             ' Model space is emptied before opening, so the shapes found
                             ' afterwards are the ones read back from the file. AnswerFile
                             ' supplies the path to the open dialog.
                             film.Document.ModelSpace.Clear()
                             AnswerFile(path)
                             ClickItem(form, "打开ToolStripMenuItem")
                         Finally
                             SetMember(GetType(Module1), "FileString", "")
                         End Try
                         ' After opening, the window title is the file path.
                         Assert.Equal(path, form.Text)
                         Dim shapes = film.Document.ModelSpace
                         Assert.Equal({"cLineS", "cText", "cRow"}, shapes.Select(Function(s) s.GetType.Name))
                         Assert.Equal(New PointF(450, 350), CType(shapes(0), cLineS).PointS(2))
                         Assert.Equal({"L", "3000"}, {CType(shapes(1), cText).Name, CType(shapes(1), cText).Text})
                         Dim opened As cRow = shapes(2)
                         Assert.Equal({"人防墙", "10000;L", "1L40X4"}, {opened.Name, opened.OutRow, opened.Diameter})
                         Assert.Equal(部位.上部, opened.OutPos)
                     End Sub)
    End Sub
End Class
