Imports CadApplication.CADDraw
Partial Public Class Qiang
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents TreeView2 As System.Windows.Forms.TreeView
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog

    ''' <summary>
    ''' Holds the drawing canvas. Its Layers is the storey currently being edited, and its Document
    ''' holds the column outlines of the storey below, shown as an overlay. The handlers below all
    ''' read and switch these two values.
    ''' </summary>
    Dim Cform As New CadApplication.CADDraw.CAD_Draw
    ''' <summary>
    ''' 层集 holds the storeys, with the bottom storey at index 0, and the column detail table.
    ''' FileString is the current file path; while it is empty, saving asks for a path.
    ''' </summary>
    Dim 层集 As QandZTuS, FileString As String

    ''' <summary>
    ''' SetValDGV is False while 打开 fills the grid, so the change handler ignores those writes. Set3
    ''' is set again when 算标高 finishes and is cleared before a height edit triggers a recalculation.
    ''' </summary>
    Dim Set3 As Boolean, SetValDGV As Boolean


    ''' <summary>
    ''' Makes the storey in the clicked row the active layer. It binds that storey's Data to the
    ''' second grid and fills ComboBox1 with the column names on that storey.
    ''' </summary>
    Private Sub DataGridView1_RowHeaderMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.RowHeaderMouseClick, DataGridView1.CellMouseClick
        If DataGridView1.SelectedRows.Count > 0 Then
            Dim Row As Integer
            Row = DataGridView1.SelectedRows(0).Index
            Cform.Layers = DataGridView1.Rows(Row).Tag
            Cform.Layers.SelectUp()
            ComboBox1.Items.Clear()
            DataGridView2.DataSource = DataGridView1.Rows(Row).Tag.Data
            DataGridView2.Columns(0).DataPropertyName = "Text"
            DataGridView2.Columns(1).DataPropertyName = "Value"
            ' Only CAD_Text items on the "柱名" layer are read. A text is added once, and only if it
            ' contains Cao.
            Dim ts As IEnumerable(Of CAD_Text) = DirectCast(Cform.Layers, SortedList(Of String, CadApplication.CADDraw.Layer)).Item("柱名").OfType(Of CAD_Text)()
            For Each t In ts
                If InStr(t.Text, Cao) > 0 Then
                    If ComboBox1.Items.IndexOf(t.Text) < 0 Then ComboBox1.Items.Add(t.Text)
                End If
            Next
            ' The lower-storey overlay belongs to the storey that was active before, so it is
            ' dropped and its menu check is cleared.
            Cform.Document = Nothing
            下层柱ToolStripMenuItem.Checked = False
            Cform.DrawShap()
            格变色()
        End If
        ' Panel1 is hidden on every click, even when no row is selected.
        Panel1.Visible = False

    End Sub


    ''' <summary>
    ''' Recolours the grid so that only the row of the active storey is green. Call it after every
    ''' change to Cform.Layers.
    ''' </summary>
    Sub 格变色()

        For i As Integer = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(i).Tag.Equals(Cform.Layers) Then
                DataGridView1.Item(0, i).Style.BackColor = Color.MediumSpringGreen
                DataGridView1.Item(1, i).Style.BackColor = Color.MediumSpringGreen
                DataGridView1.Item(2, i).Style.BackColor = Color.MediumSpringGreen

            Else
                DataGridView1.Item(0, i).Style.BackColor = Color.White
                DataGridView1.Item(1, i).Style.BackColor = Color.White
                DataGridView1.Item(2, i).Style.BackColor = Color.White
            End If
        Next
    End Sub
    ''' <summary>
    ''' Opens a non-modal editor for a new column detail. The editor reports a saved detail through
    ''' onAddDY, which AddDY receives.
    ''' </summary>
    Private Sub 新建柱大样ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 新建柱大样ToolStripMenuItem.Click

        Dim ZhuGui As New ZhuForm()
        ZhuGui(0) = New 柱大样
        ZhuGui.QandZTuS = 层集
        AddHandler ZhuGui.onAddDY, AddressOf AddDY
        ZhuGui.Show()
        ZhuGui.TopMost = True
        Cform.BaseTool = New QiangTooL1(Cform)
    End Sub
    ''' <summary>
    ''' Adds the detail to 层集 and rebuilds the whole tree, so the new node appears.
    ''' </summary>
    Private Sub AddDY(ByVal data As 柱大样)
        层集.AddZ(data)
        层集.SetTreeView(TreeView2)
    End Sub
    ''' <summary>
    ''' Choosing a detail node arms the tool that places that detail. The tool is set only while a
    ''' storey is active.
    ''' </summary>
    Private Sub TreeView2_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView2.AfterSelect
        If Cform.Layers IsNot Nothing And TreeView2.SelectedNode IsNot Nothing Then
            If TypeOf (TreeView2.SelectedNode.Tag) Is 柱大样 Then
                Cform.Focus()
                Cform.BaseTool = New 放置柱(Cform, TreeView2.SelectedNode.Tag)
            End If
        End If
    End Sub


    Private Sub TreeView2_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView2.NodeMouseClick
        If Cform.Layers IsNot Nothing And TreeView2.SelectedNode IsNot Nothing Then
            If TypeOf TreeView2.SelectedNode.Tag Is 柱大样 Then
                Cform.BaseTool = New 放置柱(Cform, TreeView2.SelectedNode.Tag)

            End If
        End If
    End Sub

    ''' <summary>
    ''' b is 1 only when a detail node is selected. In that case the detail opens modally with
    ''' TextBox1 disabled. On OK the node label is rebuilt as "Name,Bgao".
    ''' </summary>
    Private Sub TreeView2_NodeMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView2.NodeMouseDoubleClick
        Dim b As Integer
        If TreeView2.SelectedNode Is Nothing OrElse Not TypeOf (TreeView2.SelectedNode.Tag) Is 柱大样 Then b = 0 Else b = 1
        If b Then
            Cform.BaseTool = New QiangTooL1(Cform)
            Dim ZhuGui As New ZhuForm()
            ZhuGui(1) = TreeView2.SelectedNode.Tag
            ZhuGui.QandZTuS = 层集

            ZhuGui.TextBox1.Enabled = False
            If ZhuGui.ShowDialog = DialogResult.OK Then
                TreeView2.SelectedNode.Text = TreeView2.SelectedNode.Tag.Name & "," & TreeView2.SelectedNode.Tag.Bgao.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only after loading has finished. Column 0 renames the storey. An elevation edit on the
    ''' last row, or any height edit, recalculates the elevations above it.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If SetValDGV Then
            Dim Row As Integer, Col As Integer
            Row = e.RowIndex
            Col = e.ColumnIndex
            If Row > -1 And Col > -1 Then
                Dim va As String = DataGridView1.Item(Col, Row).Value
                Select Case Col
                    Case 0
                        DataGridView1.Rows(Row).Tag.Name = va
                    Case 1
                        If Row = DataGridView1.RowCount - 1 Then 算标高()
                    Case 2
                        If Set3 Then
                            Set3 = False
                            算标高()
                        End If
                End Select
            End If
            ' Every row's storey gets its elevation and height from the cells, which are in
            ' metres, stored ×1000 as millimetres. For example, 4.45 becomes 4450. A non-numeric
            ' cell gives 0.
            For i As Integer = 0 To DataGridView1.RowCount - 1 Step 1

                DataGridView1.Rows(i).Tag.BaoG = Val(DataGridView1.Item(1, i).Value) * 1000
                DataGridView1.Rows(i).Tag.Height = Val(DataGridView1.Item(2, i).Value) * 1000

            Next
        End If
    End Sub
    ''' <summary>
    ''' The grid lists storeys from top to bottom. Going upward from the second-to-last row, each
    ''' elevation is the elevation below plus the height below. For example, bottom -0.05 with
    ''' height 4.5 gives 4.45; with a height of 3 above that, the next is 7.45.
    ''' </summary>
    Public Sub 算标高()
        If DataGridView1.RowCount > 1 Then
            Dim Y As Single
            For i As Integer = DataGridView1.RowCount - 2 To 0 Step -1
                Y = Val(DataGridView1.Item(1, i + 1).Value) + Val(DataGridView1.Item(2, i + 1).Value)
                DataGridView1.Item(1, i).Value = Y
            Next
            ' Each written elevation fires CellValueChanged again. Those writes are in column 1 on
            ' rows other than the last, so they only refresh the stored values.
            Set3 = True
        End If
    End Sub
    ''' <summary>
    ''' Asks for a path only when none is known. If the dialog is cancelled, nothing is written.
    ''' </summary>
    Private Sub 保存ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 保存ToolStripMenuItem.Click
        If FileString = "" Then
            SaveFileDialog1.Filter = Wenjian
            SaveFileDialog1.Title = "保存文件"
            If SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                FileString = SaveFileDialog1.FileName
            End If
        End If
        If FileString <> "" Then
            层集.Clear()
            ' Rows are read from the bottom up, so 层集 keeps the bottom storey at index 0. This is
            ' the order 打开 reverses.
            For i As Integer = DataGridView1.RowCount - 1 To 0 Step -1
                层集.Add(DataGridView1.Rows(i).Tag)
            Next
            ' FileMode.Create overwrites any existing file.
            Dim s As New System.IO.FileStream(FileString, IO.FileMode.Create)
            Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            bf.Serialize(s, 层集)
            s.Close()
            Me.Text = "产品名称" + "  " + Copyright + FileString
        End If
    End Sub

    Private Sub 打开ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 打开ToolStripMenuItem.Click
        If 层集 IsNot Nothing Then
            If MsgBox("是否先保存原来的文件？", MsgBoxStyle.YesNo, Tishi) = MsgBoxResult.Yes Then
                保存ToolStripMenuItem_Click(sender, e)
            End If
        End If
        OpenFileDialog1.Filter = Wenjian
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            FileString = OpenFileDialog1.FileName
            ' With the handler switched off, the cell writes in 打开 cannot copy half-filled rows
            ' into the storeys. Otherwise empty cells would zero their elevations and heights.
            SetValDGV = False
            打开(FileString)
            SetValDGV = True
        End If
    End Sub
    Public Sub 打开(ByVal File As String)
        Try
            Using s As New System.IO.FileStream(File, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
                ' The binder limits which types the file can create. A rejected type throws and
                ' ends up in the Catch below.
                bf.Binder = New PlanBinder
                层集 = bf.Deserialize(s)
            End Using
            DataGridView1.RowCount = 层集.Count
            For i As Integer = 0 To 层集.Count - 1 Step 1
                ' Rows are filled in reverse, so row 0 is the top storey. Elevations are shown in
                ' metres.
                DataGridView1.Rows(i).Tag = 层集(层集.Count - 1 - i)
                DataGridView1.Item(0, i).Value = 层集(层集.Count - 1 - i).Name
                DataGridView1.Item(1, i).Value = 层集(层集.Count - 1 - i).BaoG / 1000
                ' Only the bottom storey's elevation can be typed in. The others come from 算标高.
                If i <> 层集.Count - 1 Then DataGridView1.Rows(i).Cells(1).ReadOnly = True
                DataGridView1.Item(2, i).Value = 层集(层集.Count - 1 - i).Height / 1000
            Next
            Set3 = True

            层集.SetTreeView(TreeView2)

            ' After a load, no storey is active until a row is clicked.
            Cform.Layers = Nothing

            Cform.BaseTool = New QiangTooL1(Cform)
            Cform.SetNewMatrix(0.02)
            Cform.DrawShap()
            Me.Text = "产品名称" + "  " + Copyright + FileString
        Catch ex As Exception
            ' After a failed load, FileString is cleared so the next save asks for a path.
            FileString = ""
            梁分析.MsgRadio(Tishi + vbCrLf + "请检查文件是否正确！")
        End Try
    End Sub
    ''' <summary>
    ''' Handles a double-click on a column. With no sub-shape hit, it opens the column's detail. A
    ''' Zhu_SZ or region label hit opens an in-place text box instead.
    ''' </summary>
    Private Sub CAD_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        If Cform.Layers IsNot Nothing Then
            If TypeOf Cform.SeleBaseShape(0) Is QZhu Then
                Dim zhu As QZhu = Cform.SeleBaseShape(0)
                If Cform.SeleBaseShape(1) Is Nothing Then
                    ' b is the key the detail editor is opened with. It stays 3 for a detail the
                    ' column owns, and becomes 2 when the shared table detail is shown.
                    Dim b As Integer = 3, xz As 柱大样 = Nothing
                    If zhu.Name <> "" Then
                        If zhu.柱大样 IsNot Nothing Then
                            xz = zhu.柱大样
                        Else
                            With CType(Cform.Layers, QandZTu)
                                ' A column with no linked detail is looked up by name within this
                                ' storey's elevation range. If the column has 设置, it gets its own
                                ' copy of the detail.
                                Dim DY As Object = 层集.FindZ(zhu.Name, .BaoG, .BaoG + .Height)
                                If DY IsNot Nothing Then
                                    If zhu.设置 IsNot Nothing Then
                                        zhu.柱大样 = ZGDI.ZGDI.Copy(DY)
                                        xz = zhu.柱大样

                                    Else
                                        b = 2
                                        xz = DY
                                    End If
                                End If
                            End With
                        End If

                    End If

                    Dim XZ2 As 柱大样 = Nothing
                    Dim jI As Integer = 0
                    ' Only when the lower-storey overlay is shown: the first lower column whose
                    ' outline intersects this one supplies XZ2. jI is 1 when that detail belongs
                    ' to the lower column and 0 when it comes from the shared table.
                    If Not Cform.Document Is Nothing Then


                        Dim L1 As List(Of X_Line) = zhu.LineS.LineS
                        Dim S As String = ""
                        For i As Integer = 0 To Cform.Document.Count - 1
                            Dim obj As QZhu = Cform.Document(i)
                            Dim L2 As List(Of X_Line) = obj.LineS.LineS
                            For ac As Integer = 0 To L1.Count - 1
                                For bc As Integer = 0 To L2.Count - 1
                                    If L1(ac).isIntersect(L2(bc)) > 0 Then
                                        S = obj.Name
                                        XZ2 = obj.柱大样
                                        jI = 1
                                        ' The lower column has a name but no detail. It is looked
                                        ' up in the storey of the next grid row, which is the
                                        ' storey below the active one.
                                        If XZ2 Is Nothing And S <> "" Then
                                            jI = 0
                                            With CType(Cform.Layers, QandZTu)
                                                For k As Integer = 0 To DataGridView1.RowCount - 1
                                                    If DataGridView1.Rows(k).Tag.Equals(Cform.Layers) Then
                                                        If k < DataGridView1.RowCount - 1 Then

                                                            Dim L As QandZTu = DataGridView1.Rows(k + 1).Tag
                                                            Dim A As 柱大样 = 层集.FindZ(S, L.BaoG, L.BaoG + L.Height)
                                                            If A IsNot Nothing Then
                                                                If obj.设置 IsNot Nothing Then
                                                                    obj.柱大样 = ZGDI.ZGDI.Copy(A)
                                                                    XZ2 = obj.柱大样
                                                                    jI = 1
                                                                Else
                                                                    XZ2 = A
                                                                    jI = 0
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Next

                                            End With
                                        End If
                                        ' A hit stops the search only when the lower column has a
                                        ' name. After a nameless hit, the search goes on to the
                                        ' next columns.
                                        Exit For
                                    End If
                                Next
                                If S <> "" Then Exit For
                            Next
                            If S <> "" Then Exit For
                        Next
                    End If

                    If xz IsNot Nothing Then
                        Dim ZhuGui As New ZhuForm()
                        ZhuGui(b) = xz
                        ZhuGui.QandZTuS = 层集
                        ZhuGui.下层柱(jI) = XZ2
                        ZhuGui.ShowDialog()
                    Else
                        ' Reached when no detail was linked or found by name.
                        MsgBox(Tishi + vbNewLine + "柱 " + zhu.Name + " 编号不在柱表内！", MsgBoxStyle.OkOnly, Tishi)

                    End If

                ElseIf TypeOf Cform.SeleBaseShape(1) Is Zhu_SZ Then
                    ' The label is edited in a text box placed on the canvas. SetControl is called
                    ' after the box is added.
                    Dim tb As TextBox = DirectCast(Cform.SeleBaseShape(1), Zhu_SZ).IDname.GetTextBox()
                    Cform.Controls.Add(tb)
                    Cform.SetControl()
                    tb.Focus()
                    tb.SelectAll()
                End If
            End If
            If TypeOf Cform.SeleBaseShape(0) Is 柱区域 And TypeOf Cform.SeleBaseShape(1) Is CAD_Text Then
                Dim tb As TextBox = DirectCast(Cform.SeleBaseShape(1), CAD_Text).GetTextBox()
                Cform.Controls.Add(tb)
                Cform.SetControl()
                tb.Focus()
                tb.SelectAll()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A top-level node is removed from 柱表 by name. A child node is removed from the ArrayList held
    ''' in its parent's Tag. The tool is reset either way.
    ''' </summary>
    Private Sub 删除柱大样ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 删除柱大样ToolStripMenuItem.Click
        Dim b As Integer
        If TreeView2.SelectedNode Is Nothing OrElse Not TypeOf (TreeView2.SelectedNode.Tag) Is 柱大样 Then b = 0 Else b = 1
        If b Then
            If TreeView2.SelectedNode.Parent Is Nothing Then
                层集.柱表.Remove(TreeView2.SelectedNode.Tag.Name)
                TreeView2.Nodes.Remove(TreeView2.SelectedNode)
            Else
                Dim ar As ArrayList = TreeView2.SelectedNode.Parent.Tag
                ar.Remove(TreeView2.SelectedNode.Tag)
                TreeView2.SelectedNode.Parent.Nodes.Remove(TreeView2.SelectedNode)
            End If
        End If
        Cform.BaseTool = New QiangTooL1(Cform)
    End Sub


    ''' <summary>
    ''' Reads the menu's Checked state. When checked, it shows the 柱表 layer of the storey in the
    ''' next grid row as an editable overlay.
    ''' </summary>
    Private Sub 下层柱ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 下层柱ToolStripMenuItem.Click
        Cform.Document = Nothing
        If 下层柱ToolStripMenuItem.Checked Then

            If Cform.Layers IsNot Nothing Then
                Dim z_1 As QandZTu = Cform.Layers
                For i As Integer = 0 To DataGridView1.RowCount - 1 Step 1
                    Dim z As QandZTu = DataGridView1.Rows(i).Tag
                    If z.Equals(z_1) Then
                        If i < DataGridView1.RowCount - 1 Then
                            Dim z2 As QandZTu = DataGridView1.Rows(i + 1).Tag
                            Cform.Document = CType(z2, SortedList(Of String, CadApplication.CADDraw.Layer)).Item(柱表)
                            For o As Integer = 0 To Cform.Document.Count - 1 Step 1
                                Cform.Document(o).Show = CadApplication.CADDraw.DisplayMode.Edit
                            Next

                        End If
                    End If
                Next
            End If
            ' There is no storey below when no storey is active or the active storey is the last
            ' row, so the check is cleared.
            If Cform.Document Is Nothing Then 下层柱ToolStripMenuItem.Checked = False
        End If
        Cform.DrawShap()
    End Sub

    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton5.Click
        If Cform.Layers IsNot Nothing Then
            Cform.BaseTool = New 识别基点(Cform)
        Else
            梁分析.MsgRadio(Tishi + vbCrLf + "请您先定位图层！")
        End If
    End Sub




    ''' <summary>
    ''' Each time Data is bound, column 0 becomes read-only and both headers are set.
    ''' </summary>
    Private Sub DataGridView2_DataSourceChanged(sender As Object, e As System.EventArgs) Handles DataGridView2.DataSourceChanged
        If DataGridView2.DataSource IsNot Nothing Then
            DataGridView2.Columns(0).ReadOnly = True
            DataGridView2.Columns(0).HeaderText = "柱筋描述"
            DataGridView2.Columns(1).HeaderText = "柱筋支数"
        End If

    End Sub

    Private Sub 对称柱号ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 对称柱号ToolStripMenuItem.Click
        If Cform.Layers IsNot Nothing Then
            Cform.BaseTool = New 对称柱号(Cform)
        Else
            梁分析.MsgRadio(Tishi + vbCrLf + "请您先定位图层！")
        End If
    End Sub

    Public Event onSetDataTable As onSetDataTableEventHandler

    ''' <summary>
    ''' A plan file may hold only this program's own types (this part and Chameleon), primitives,
    ''' enums, and the System.Drawing and collection types that they are made of; any other type
    ''' throws, and 打开 asks the user to check the file.
    ''' </summary>
    Private NotInheritable Class PlanBinder
        Inherits System.Runtime.Serialization.SerializationBinder
        ''' <summary>
        ''' Passing False makes Type.GetType return Nothing for an unresolvable name. Such a name is
        ''' then rejected like a disallowed type.
        ''' </summary>
        Public Overrides Function BindToType(ByVal assemblyName As String, ByVal typeName As String) As Type
            Dim t As Type = Type.GetType(typeName & ", " & assemblyName, False)
            If t IsNot Nothing AndAlso Allowed(t) Then Return t
            Throw New System.Runtime.Serialization.SerializationException("Type not allowed: " & typeName)
        End Function
        Private Shared Function Allowed(ByVal t As Type) As Boolean
            ' Arrays are judged by their element type, recursively, so a String()() is allowed.
            If t.IsArray Then Return Allowed(t.GetElementType)
            ' A closed generic needs its definition and every type argument allowed. List(Of
            ' String) passes. A Dictionary whose value type is in System.Diagnostics fails.
            If t.IsGenericType AndAlso Not t.IsGenericTypeDefinition Then Return Allowed(t.GetGenericTypeDefinition) AndAlso t.GetGenericArguments.All(AddressOf Allowed)
            If t.Assembly Is GetType(Qiang).Assembly OrElse t.Assembly Is GetType(X_Line).Assembly Then Return True
            If t.IsPrimitive OrElse t.IsEnum OrElse t Is GetType(String) OrElse t Is GetType(Object) OrElse t Is GetType(Decimal) OrElse t Is GetType(DateTime) Then Return True
            ' Namespaces must match exactly, so types in sub-namespaces such as
            ' System.Drawing.Drawing2D are rejected.
            Return t.Namespace = "System.Drawing" OrElse t.Namespace = "System.Collections" OrElse t.Namespace = "System.Collections.Generic"
        End Function
    End Class
End Class
