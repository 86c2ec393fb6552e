Imports System.IO.Pipes
Imports System.Runtime.Serialization.Formatters.Binary
Imports Chameleon
Imports 模块设计器

''' <summary>The template user (005) as the main window opens it: New sForm, shown, with the shipped library.</summary>
Public Class TemplateUserTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit creates a new instance of the class for each test, so every test starts with a fresh
    ''' window and an empty canvas.
    ''' </summary>
    ReadOnly form As New sForm()
    ReadOnly film As Film

    Public Sub New()
        form.Show()
        film = Member(form, "Film1")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dispose runs after each test and closes that test's window.
        form.Dispose()
    End Sub

    ''' <summary>Picks 人防墙 in the library tree and clicks it onto the canvas at (x, y).</summary>
    Private Function Place(x As Single, y As Single) As Y_Block
        Dim tree As TreeView = Member(form, "TreeView1")
        ' Selecting the template node arms the canvas, so the next click drops a copy, which
        ' becomes the last item in ModelSpace.
        tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "人防墙")
        Click(film, x, y)
        Return film.Document.ModelSpace.Last
    End Function

    Private Function Text(block As Y_Block, name As String) As cText
        Return block.ModelSpace.OfType(Of cText).Single(Function(t) t.Name = name)
    End Function

    ''' <summary>Clicks inside the named text of the block (texts hang below and right of their point).</summary>
    Private Sub ClickText(block As Y_Block, name As String)
        Dim t = Text(block, name)
        ' The text's point is relative to the block's insert point. The +4 / -4 offset moves the
        ' click into the text's body.
        Click(film, block.InPoint.X + t.InPoint.X + 4, block.InPoint.Y + t.InPoint.Y - 4)
    End Sub

    <Fact>
    Public Sub The_library_tree_lists_the_templates_and_a_picked_one_is_placed_where_the_user_clicks()
        Dim tree As TreeView = Member(form, "TreeView1")
        Assert.Equal("建筑构件库", tree.Nodes.Cast(Of TreeNode).Single.Text)
        Dim block = Place(100, 300)
        Assert.Equal(New PointF(100, 300), block.InPoint)
        ' A placed template is one closed outline, two texts and one material row.
        Assert.Equal({"cLineS", "cText", "cText", "cRow"}, block.ModelSpace.Select(Function(s) s.GetType.Name))
        Assert.True(block.ModelSpace.OfType(Of cLineS).Single.Closed)
        ' The material row is kept in the block but is not drawn.
        Assert.Equal(DrawType.Invisible, block.ModelSpace.OfType(Of cRow).Single.Show)
        ' No drawing tool stays active after the placement.
        Assert.Null(film.DrawBase)
    End Sub

    <Fact>
    Public Sub A_text_of_a_placed_template_is_edited_in_place()
        Dim block = Place(100, 300)
        ClickText(block, "L")
        ' Clicking a text opens one TextBox over the canvas.
        Dim box = film.Controls.OfType(Of TextBox).Single
        Assert.Equal("3000", box.Text)
        box.Text = "4500"
        ' Clicking elsewhere commits the edit and removes the box.
        Click(film, 500, 200)
        Assert.Empty(film.Controls.OfType(Of TextBox))
        Assert.Equal("4500", Text(block, "L").Text)
        Assert.Equal(DrawType.Normal, Text(block, "L").Show)
    End Sub

    <Fact>
    Public Sub A_template_is_copied_with_the_copy_button_and_removed_with_the_delete_button()
        Dim block = Place(100, 300)
        ClickItem(form, "ToolStripButton3")
        ' The first click is the base point and the second the target, shifting by (0, -120):
        ' (100, 300) becomes (100, 180). The right click ends the copy command.
        Click(film, 300, 300) : Click(film, 300, 180) : Click(film, 0, 0, MouseButtons.Right)
        Dim copy As Y_Block = film.Document.ModelSpace.Last
        Assert.Equal(2, film.Document.Count)
        Assert.Equal(New PointF(100, 180), copy.InPoint)
        ' The copy is a template of its own: its texts are edited in place, apart from the original's.
        ClickText(copy, "N")
        film.Controls.OfType(Of TextBox).Single.Text = "12"
        Click(film, 500, 500)
        Assert.Equal({"12", "10"}, {Text(copy, "N").Text, Text(block, "N").Text})

        ClickItem(form, "ToolStripButton4")
        ' The delete command asks for confirmation, which is answered before the canvas click that
        ' picks the original.
        Modal.Press("OK")
        Click(film, 450, 300)
        Assert.Same(copy, film.Document.ModelSpace.Single)
    End Sub

    <Fact>
    Public Sub A_drawing_saved_as_bcmk_opens_again_in_another_window()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "vbtests.bcmk")
        ' Any file left by an earlier run is removed.
        IO.File.Delete(path)
        Place(100, 300)
        ' With FileString set, saving writes to that path without asking for one.
        SetMember(form, "FileString", path)
        ClickItem(form, "ToolStripButton2")
        Assert.Equal(path, form.Text)
        Using other As New sForm()
            other.Show()
            ' AnswerFile answers the open dialog that the toolbar button shows.
            AnswerFile(path)
            ClickItem(other, "ToolStripButton1")
            Dim block As Y_Block = CType(Member(other, "Film1"), Film).Document.ModelSpace.Single
            Assert.Equal(New PointF(100, 300), block.InPoint)
            Assert.Equal("3000", Text(block, "L").Text)
            ' After loading, each text's ModPoint refers to the loaded block.
            Assert.Same(block, Text(block, "L").ModPoint)
        End Using
    End Sub

    <Fact>
    Public Sub The_material_list_of_the_placed_templates_reaches_the_main_window_pipe()
        Dim received As ArrayList = Nothing
        ' The background thread waits on the pipe "PipeTest" and reads one BinaryFormatter object
        ' from it.
        Dim server As New Threading.Thread(Sub()
                                               Using pipe As New NamedPipeServerStream("PipeTest", PipeDirection.In)
                                                   pipe.WaitForConnection()
                                                   received = New BinaryFormatter().Deserialize(pipe)
                                               End Using
                                           End Sub) With {.IsBackground = True}
        server.Start()
        Dim block = Place(100, 300)
        ' Only the first block's N changes, so the second row keeps the template's 10.
        Text(block, "N").Text = "12"
        Place(100, 100)
        ' The confirmation that ToolStripButton5 shows is answered before the click.
        Modal.Press("确定")
        ClickItem(form, "ToolStripButton5")
        ' The wait is capped at 10 seconds, so a send that never arrives fails the test instead of
        ' hanging it.
        Assert.True(server.Join(10000))
        Assert.Equal(2, received.Count)
        Assert.Equal({"人防墙", "10000", "3000", "1L40X4", "12", "", ""}, CType(received(0), String()))
        Assert.Equal("10", CType(received(1), String())(4))
    End Sub
End Class
