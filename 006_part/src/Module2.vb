Imports Chameleon
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' 模板的公共操作：深拷贝、生成料表行、从CAD拾取图形
''' </summary>
Public Module Module2
    ''' <summary>
    ''' 深拷贝（图元都可序列化）
    ''' </summary>
    Public Function DepthClone(ByVal obj As Object) As Object
        ' Makes a deep copy by round-tripping obj through BinaryFormatter in memory. Every object
        ' reachable from obj must be serializable, or Serialize throws. The copy shares no
        ' references with the original.
        Using ms As New MemoryStream
            Dim formatter As New BinaryFormatter()
            formatter.Serialize(ms, obj)
            ' Serialize leaves the stream at its end, so it is rewound to let Deserialize read
            ' from the first byte.
            ms.Position = 0
            Return formatter.Deserialize(ms)
        End Using
    End Function

    ''' <summary>
    ''' 把部位在nums中的表格行写成料表行 {构件号, 简图编号, 简图数据, 直径, 数量, 备注, 说明}。
    ''' 行的各列可写文字的名称，输出时取该文字的内容；简图写成 "编号;数据;数据…"。
    ''' </summary>
    Public Sub GetClass(ByVal shapes As List(Of BaseShape), ByVal list As ArrayList, ByVal nums() As Integer)
        ' Maps each named text's name to its content. A later text with the same name overwrites
        ' an earlier one, and unnamed texts are left out.
        Dim texts As New Dictionary(Of String, String)
        For Each shape In shapes.OfType(Of cText)()
            If shape.Name <> "" Then texts(shape.Name) = shape.Text
        Next
        ' Resolves one cell: the content of the text with that name, otherwise the string itself,
        ' and "" for Nothing. With a text named "D" holding "12", value("D") is "12" while
        ' value("C20") stays "C20".
        Dim value = Function(s As String) If(s IsNot Nothing AndAlso texts.ContainsKey(s), texts(s), If(s, ""))
        For Each row In shapes.OfType(Of cRow)()
            ' CInt rounds OutPos before the lookup, so a row is output only when that rounded part
            ' number is one of nums.
            If Not nums.Contains(CInt(row.OutPos)) Then Continue For
            ' An empty OutRow still splits into one "" element, so jt(0) always exists. Example:
            ' "12; A ;300" with a text named "A" holding "1500" gives {"12","1500","300"}.
            Dim jt() As String = If(row.OutRow, "").Split(";"c).Select(Function(s) value(s.Trim)).ToArray
            ' In that example the number column is "12" and the data column is "1500;300"; the
            ' other five columns are resolved the same way as single cells.
            list.Add(New String() {value(row.Name), jt(0), String.Join(";", jt.Skip(1)), value(row.Diameter), value(row.Quantity), value(row.Remark), value(row.Description)})
        Next
    End Sub

    ''' <summary>
    ''' 输出当前模板的料表到主程序
    ''' </summary>
    Public Sub GetClass(ByVal nums() As Integer)
        Dim list As New ArrayList
        GetClass(Form1.Film1.Document.ModelSpace, list, nums)
        ' WriteArrayList is not called when no row matched nums.
        If list.Count > 0 Then WriteArrayList(list)
    End Sub

    ''' <summary>
    ''' 从CAD选取直线、多段线、圆和文字，加入list
    ''' </summary>
    Public Sub 拾取图(ByVal list As List(Of BaseShape))
        ToCAD.Apption.Connect(True, True)
        Dim ss As New ToCAD.SelectionSet
        ss.SelectOnScreen()
        For i As Integer = 0 To ss.Count - 1
            Dim en As ToCAD.Entity = ss(i)
            ' Only these four object names are copied; anything else in the selection is skipped.
            Select Case en.ObjectName
                Case "AcDbLine"
                    ' Only X and Y are read; the Z coordinate is dropped.
                    list.Add(New cLine(New PointF(en.StartPoint(0), en.StartPoint(1)), New PointF(en.EndPoint(0), en.EndPoint(1))))
                Case "AcDbPolyline"
                    Dim ls As New cLineS
                    ' Coordinates holds x,y pairs, so 8 values give vertices 0 to 3, each read
                    ' through en(v).
                    For v As Integer = 0 To en.Coordinates.Length \ 2 - 1
                        ls.Add(en(v)(0), en(v)(1))
                    Next
                    ls.Closed = en.Closed
                    list.Add(ls)
                Case "AcDbCircle"
                    list.Add(New cCircle(New PointF(en.Center(0), en.Center(1)), en.Radius))
                Case "AcDbText"
                    Dim t As New cText
                    t.Text = en.TextString
                    t.Height = en.Height
                    t.InPoint = New PointF(en.InsertionPoint(0), en.InsertionPoint(1))
                    list.Add(t)
            End Select
        Next
        ' Redisplays the film so the picked shapes show.
        Form1.Film1.DisplayAll()
    End Sub
End Module

''' <summary>
''' 模板用的常量
''' </summary>
Module 关集库
    ''' <summary>
    ''' 新文字的内容
    ''' </summary>
    Public Const 整数 As String = "0"
End Module

''' <summary>
''' 输出料表时选择要输出的部位
''' </summary>
Public Class 输出选项
    Inherits Form
    ''' <summary>
    ''' All three parts start checked, and the fields are public so their Checked state can be read
    ''' after the dialog closes.
    ''' </summary>
    Public CheckBox1 As New CheckBox With {.Text = "上部", .Checked = True, .Location = New Point(20, 15)}
    Public CheckBox2 As New CheckBox With {.Text = "中部", .Checked = True, .Location = New Point(20, 40)}
    Public CheckBox3 As New CheckBox With {.Text = "下部", .Checked = True, .Location = New Point(20, 65)}

    Public Sub New()
        Text = "输出选项"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(200, 140)
        ' Setting DialogResult on each button makes ShowDialog close with that result.
        ' AcceptButton and CancelButton also bind Enter and Esc.
        Dim ok As New Button With {.Text = "确定", .DialogResult = DialogResult.OK, .Location = New Point(20, 100)}
        Dim cancel As New Button With {.Text = "取消", .DialogResult = DialogResult.Cancel, .Location = New Point(105, 100)}
        Controls.AddRange(New Control() {CheckBox1, CheckBox2, CheckBox3, ok, cancel})
        AcceptButton = ok
        CancelButton = cancel
    End Sub
End Class
