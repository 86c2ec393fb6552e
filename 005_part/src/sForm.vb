Imports Chameleon
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Public Class sForm

    ''' <summary>
    ''' Path of the current module file, shared by OpenFile and SaveFile. While it is empty,
    ''' SaveFile asks for a path first; once set, later saves overwrite that file without asking.
    ''' TreeView1_AfterSelect declares its own local of the same name, so opening a template never
    ''' changes this path.
    ''' </summary>
    Dim FileString As String = ""

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' FreeTOOL is the starting tool. The toolbar buttons replace Film1.TooL with DeleteMode or
        ' CopyMode, and OpenMode replaces it with DrawMode.
        Film1.TooL = New FreeTOOL
        ' The library folder sits next to the executable. If it does not exist, the tree keeps
        ' whatever nodes the designer gave it.
        Dim FA As DirectoryInfo = New DirectoryInfo(Application.StartupPath & "\建筑构件库")
        If FA.Exists Then
            TreeView1.Nodes.Clear()
            Dim Node1 As TreeNode
            Node1 = New TreeNode("建筑构件库")
            Node1.ImageIndex = 0
            Node1.SelectedImageIndex = 0
            装入库(Node1, FA)
            TreeView1.Nodes.Add(Node1)
        End If

        ToolStripProgressBar1.Visible = False

    End Sub



    ''' <summary>
    ''' 把目录装入树：子目录成枝，模板文件(*.mda)成叶，叶的Tag为文件路径
    ''' </summary>
    Private Sub 装入库(ByVal Node As TreeNode, ByVal Dir As DirectoryInfo)
        ' Recursion goes depth-first, and subfolders are added before the files of the same
        ' folder, so folders list above templates. Folders use image 0 and have no Tag.
        For Each D As DirectoryInfo In Dir.GetDirectories()
            Dim Sub1 As New TreeNode(D.Name, 0, 0)
            装入库(Sub1, D)
            Node.Nodes.Add(Sub1)
        Next
        For Each F As FileInfo In Dir.GetFiles("*.mda")
            ' Only template leaves carry a Tag, holding the full file path. TreeView1_AfterSelect
            ' relies on this: a node with no Tag is a folder and is ignored.
            Node.Nodes.Add(New TreeNode(IO.Path.GetFileNameWithoutExtension(F.Name), 1, 1) With {.Tag = F.FullName})
        Next
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        Film1.TooL = New DeleteMode()
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        Film1.TooL = New CopyMode()
    End Sub

    Private Sub 保存ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 保存ToolStripMenuItem.Click, ToolStripButton2.Click
        SaveFile()
    End Sub
    Private Sub 打开ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 打开ToolStripMenuItem.Click, ToolStripButton1.Click

        OpenFile()
        ' DisplayAll runs even when the open dialog was cancelled and the document did not change.
        Film1.DisplayAll()

    End Sub

    Private Sub 输出料表ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 输出料表ToolStripMenuItem.Click, ToolStripButton5.Click
        ' This local hides the DialogResult enum inside this method, which is why the next line
        ' names the enum as Windows.Forms.DialogResult.
        Dim DialogResult As New 输出选项
        If DialogResult.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim Listy As New List(Of Integer)
            ' The checkboxes map to codes in reverse order: CheckBox1 gives 2, CheckBox2 gives 1
            ' and CheckBox3 gives 0. With all three checked, GetClass receives {2, 1, 0}.
            If DialogResult.CheckBox1.Checked Then
                Listy.Add(2)
            End If
            If DialogResult.CheckBox2.Checked Then
                Listy.Add(1)
            End If
            If DialogResult.CheckBox3.Checked Then
                Listy.Add(0)
            End If
            ' If no box is checked, nothing is collected, and the progress bar is never shown.
            If Listy.Count = 0 Then Return

            ToolStripProgressBar1.Visible = True
            ' The maximum equals the top-level shape count, and the loop adds one per shape, so
            ' Value ends exactly at Maximum. For example, 40 shapes give 40 steps, with no
            ' out-of-range assignment.
            ToolStripProgressBar1.Maximum = Film1.Document.ModelSpace.Count
            ToolStripProgressBar1.Minimum = 0
            ToolStripProgressBar1.Value = 0

            Dim List As New ArrayList
            For i = 0 To Film1.Document.ModelSpace.Count - 1
                ToolStripProgressBar1.Value += 1
                ' Only top-level Y_Block shapes are searched, through their own inner ModelSpace.
                ' Other shapes still advance the bar but add nothing to List.
                If TypeOf Film1.Document.ModelSpace(i) Is Y_Block Then
                    Dim Block As Y_Block = Film1.Document.ModelSpace(i)
                    GetClass(Block.ModelSpace, List, Listy.ToArray)
                End If
            Next
            ' WriteArrayList is called only when GetClass collected at least one entry.
            If List.Count > 0 Then
                WriteArrayList(List)
            End If
            ToolStripProgressBar1.Visible = False
            Beep()
        End If


    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect


        Dim NodeY As TreeNode = TreeView1.SelectedNode
        ' A folder node has no Tag, so selecting a folder does nothing.
        If NodeY.Tag IsNot Nothing Then
            Dim FileString As String = NodeY.Tag
            Dim File As FileInfo = New FileInfo(FileString)
            If File.Exists Then
                OpenMode(FileString)
                ' Clearing the selection lets the user pick the same template again and still
                ' raise AfterSelect.
                TreeView1.SelectedNode = Nothing
            End If

        End If

    End Sub


    Public Sub OpenMode(ByVal FileString As String)

        ' A template file holds an ArrayList of records. Each record is an ArrayList whose element
        ' 0 is a type tag, laid out as the Get_ functions build it. Records with an unknown tag
        ' are skipped without error.
        Dim FileStream = New IO.FileStream(FileString, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        Dim Formatter As BinaryFormatter = New BinaryFormatter
        Dim Ao As ArrayList = Nothing
        Try
            Ao = Formatter.Deserialize(FileStream)
        Finally
            FileStream.Close()
        End Try

        ' The loaded shapes are gathered into a new Y_Block. It becomes Film1.DrawBase under
        ' DrawMode instead of being added to the document here.
        Dim Block1 As New Y_Block
        For i = 0 To Ao.Count - 1
            Dim Road As ArrayList = Ao(i)
            If Road(0) = "cText" Then
                Dim text As cText = Set_cText(Road)
                Block1.ModelSpace.Add(text)
                ' Only text shapes get a back-reference to the block that owns them.
                text.ModPoint = Block1
            ElseIf Road(0) = "cLine" Then
                Dim Line As cLine = Set_cLine(Road)
                Block1.ModelSpace.Add(Line)
            ElseIf Road(0) = "cLineS" Then
                Dim LineS As cLineS = Set_cLineS(Road)
                Block1.ModelSpace.Add(LineS)
            ElseIf Road(0) = "cCircle" Then
                Dim Circle As cCircle = Set_cCircle(Road)
                Block1.ModelSpace.Add(Circle)
            ElseIf Road(0) = "cRow" Then
                Dim Row As cRow = Set_cRow(Road)
                Block1.ModelSpace.Add(Row)
                Row.Show = CType(2, DrawType)
            End If
        Next


        Film1.TooL = New DrawMode
        Film1.DrawBase = Block1

    End Sub

#Region "读取"
    ''' <summary>
    ''' Every record starts with the tag, then Weight, Color and Lock at indices 1 to 3, then
    ''' type-specific fields. The matching Set_ function reads the same indices, so any change to
    ''' the order must be made in both.
    ''' </summary>
    Private Function Get_cText(ByVal tet As cText) As ArrayList
        Dim reX As New ArrayList
        reX.Add("cText")
        reX.Add(tet.Weight)
        reX.Add(tet.Color)
        reX.Add(tet.Lock)
        reX.Add(tet.InPoint)
        reX.Add(tet.Text)

        reX.Add(tet.Height)
        reX.Add(tet.Angle)
        reX.Add(tet.FontStyle)
        reX.Add(tet.FontName)
        ' The two Format entries are stored as separate items, at indices 10 and 11.
        reX.Add(tet.Format(0))
        reX.Add(tet.Format(1))
        reX.Add(tet.TipText)
        reX.Add(tet.Multiline)
        reX.Add(tet.Name)

        Return reX
    End Function

    Private Function Get_cLine(ByVal tet As cLine) As ArrayList
        Dim reX As New ArrayList
        reX.Add("cLine")
        reX.Add(tet.Weight)
        reX.Add(tet.Color)
        reX.Add(tet.Lock)
        reX.Add(tet.SPoint)
        reX.Add(tet.EPoint)

        reX.Add(tet.Name)
        Return reX
    End Function

    Private Function Get_cLineS(ByVal tet As cLineS) As ArrayList
        Dim reX As New ArrayList
        reX.Add("cLineS")
        reX.Add(tet.Weight)
        reX.Add(tet.Color)
        reX.Add(tet.Lock)
        reX.Add(tet.PointS)
        reX.Add(tet.Closed)

        reX.Add(tet.Name)

        Return reX
    End Function

    Private Function Get_cCircle(ByVal tet As cCircle) As ArrayList
        Dim reX As New ArrayList
        reX.Add("cCircle")
        reX.Add(tet.Weight)
        reX.Add(tet.Color)
        reX.Add(tet.Lock)
        reX.Add(tet.InPoint)
        reX.Add(tet.Radius)
        reX.Add(tet.Fill)
        reX.Add(tet.Name)

        Return reX
    End Function

    Private Function Get_cRow(ByVal tet As cRow) As ArrayList
        Dim reX As New ArrayList
        reX.Add("cRow")
        reX.Add(tet.Weight)
        reX.Add(tet.Color)
        reX.Add(tet.Lock)
        reX.Add(tet.InPoint)
        reX.Add(tet.Height)
        ' In cRow records, Name sits at index 6, before the row-specific fields at 7 to 12. In the
        ' other record types, Name comes last.
        reX.Add(tet.Name)

        reX.Add(tet.Diameter)
        reX.Add(tet.Remark)
        reX.Add(tet.Description)
        reX.Add(tet.OutPos)
        reX.Add(tet.OutRow)
        reX.Add(tet.Quantity)

        Return reX
    End Function


#End Region
#Region "写入"
    Private Function Set_cText(ByVal Data As ArrayList) As cText
        Dim reX As New cText
        reX.Weight = Data(1)
        reX.Color = Data(2)
        reX.Lock = Data(3)
        reX.InPoint = Data(4)
        reX.Text = Data(5)

        reX.Height = Data(6)
        reX.Angle = Data(7)
        reX.FontStyle = Data(8)
        reX.FontName = Data(9)
        reX.Format(0) = Data(10)
        reX.Format(1) = Data(11)
        reX.TipText = Data(12)
        reX.Multiline = Data(13)
        reX.Name = Data(14)

        Return reX
    End Function

    Private Function Set_cLine(ByVal Data As ArrayList) As cLine
        ' The start and end points at indices 4 and 5 go to the constructor rather than to
        ' properties.
        Dim reX As New cLine(Data(4), Data(5))
        reX.Weight = Data(1)
        reX.Color = Data(2)
        reX.Lock = Data(3)
        reX.Name = Data(6)

        Return reX
    End Function

    Private Function Set_cLineS(ByVal Data As ArrayList) As cLineS
        Dim reX As New cLineS
        reX.Weight = Data(1)
        reX.Color = Data(2)
        reX.Lock = Data(3)
        reX.PointS = Data(4)
        reX.Closed = Data(5)


        reX.Name = Data(6)

        Return reX
    End Function

    Private Function Set_cCircle(ByVal Data As ArrayList) As cCircle
        ' The center and radius at indices 4 and 5 go to the constructor, then Fill is read from 6
        ' and Name from 7.
        Dim reX As New cCircle(Data(4), Data(5))
        reX.Weight = Data(1)
        reX.Color = Data(2)
        reX.Lock = Data(3)
        reX.Fill = Data(6)

        reX.Name = Data(7)

        Return reX
    End Function

    Private Function Set_cRow(ByVal Data As ArrayList) As cRow
        Dim reX As New cRow
        reX.Weight = Data(1)
        reX.Color = Data(2)
        reX.Lock = Data(3)
        reX.InPoint = Data(4)
        reX.Height = Data(5)
        reX.Name = Data(6)

        reX.Diameter = Data(7)
        reX.Remark = Data(8)
        reX.Description = Data(9)
        reX.OutPos = Data(10)
        reX.OutRow = Data(11)
        reX.Quantity = Data(12)

        Return reX
    End Function

#End Region


    ''' <summary>
    ''' Module files differ from templates: they hold a whole List(Of BaseShape) rather than tagged
    ''' records. If the dialog is cancelled, FileString and the document stay unchanged.
    ''' </summary>
    Public Sub OpenFile()
        Dim dialog As New OpenFileDialog
        dialog.Filter = "白菜模块文件|*.bcmk"
        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            FileString = dialog.FileName
        Else
            Return
        End If
        Dim FileStream = New IO.FileStream(FileString, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
        Dim Formatter As BinaryFormatter = New BinaryFormatter
        Dim ListX As List(Of BaseShape) = Nothing
        Try
            ListX = Formatter.Deserialize(FileStream)
        Finally
            FileStream.Close()
        End Try

        ' The loaded list replaces the document's shapes completely; nothing is merged.
        Film1.Document.ModelSpace = ListX

        Me.Text = FileString
        Film1.DrawShap()
    End Sub

    ''' <summary>
    ''' The title bar shows the path after each successful save, matching OpenFile.
    ''' </summary>
    Public Sub SaveFile()

        If FileString = "" Then
            Dim dialog As New SaveFileDialog
            dialog.Filter = "白菜模块文件|*.bcmk"
            If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                FileString = dialog.FileName
            Else
                Return
            End If
        End If
        If FileString <> "" Then


            ' FileMode.Create truncates an existing file, so each save fully overwrites the
            ' previous contents.
            Dim FileStream = New FileStream(FileString, FileMode.Create)

            Dim Formatter As BinaryFormatter = New BinaryFormatter
            Try
                Formatter.Serialize(FileStream, Film1.Document.ModelSpace)
            Finally
                FileStream.Close()
            End Try
            Me.Text = FileString
        End If
    End Sub


End Class
