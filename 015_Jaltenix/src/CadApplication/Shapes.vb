Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Namespace Global.CadApplication.CADDraw
    ''' <summary>显示方式。各图形的文件给同一方式起了不同的名字：平常即 Thin、Entity、Visible，选中即 Virtual1、EditA，不显示即 Nothing</summary>
    Public Enum DisplayMode
        ''' <summary>
        ''' Values count up from 0 in declaration order; a member given with = reuses an earlier
        ''' value, and the members after it keep counting from that value.
        ''' </summary>
        Normal
        Edit
        [Select]
        Focus
        NoSave
        NoShow
        Dimension
        S3D
        None
        内定点
        默认
        非显示
        预显示
        非编辑
        选中显示
        标准
        Hidden
        Hide
        HighLight
        DarkenAndHighLight
        Deselect
        DontDisplay
        D_Break
        EditA = [Select]
        EditB = Edit
        Entity = Normal
        ''' <summary>
        ''' Counts on from Entity (0), so SimEntity equals Edit (1) and Magnify equals Select (2);
        ''' likewise NoMode and Virtual2 equal Focus, ShortShow equals Dimension, and Virtual3
        ''' equals NoSave.
        ''' </summary>
        SimEntity
        Magnify
        NoMode
        [Nothing] = NoShow
        ShortShow
        Thin = Normal
        Visible = Normal
        Virtual1 = [Select]
        Virtual2
        Virtual3
    End Enum

    Public Enum MouseStyle
        点选
        OnlySelect
        PerssLeftDraw
        Picture
        Msg_9
        十
        删除
        三键鼠标
    End Enum

    ''' <summary>
    ''' 图形的基类。Controls 是附属的子图形（顶点、标注）；AreaPath 是拾取用的区域。
    ''' </summary>
    <Serializable()>
    Public Class BaseShape
        ''' <summary>
        ''' Layers.Draw skips only shapes whose Show is NoShow (also named Nothing), and SelectUp
        ''' turns Select back into Normal.
        ''' </summary>
        Public Show As DisplayMode = DisplayMode.Normal
        Public Controls As New List(Of BaseShape)
        Public Layer As String = ""
        Public LayerID As Integer
        Public PenColor As Color = Color.White
        Public Weight As Single
        Public Tag As Object
        ''' <summary>
        ''' These two fields are not serialized, so after deserialization AreaPath and AreaPen are
        ''' Nothing until they are assigned again.
        ''' </summary>
        <NonSerialized()> Public AreaPath As GraphicsPath
        <NonSerialized()> Public AreaPen As Pen

        Public ReadOnly Property AreaRegion As Region
            Get
                ' Builds a new Region on every read; Region is IDisposable, and the caller owns it
                ' and must dispose it.
                Return New Region(AreaPath)
            End Get
        End Property
        Public Overridable Sub Draw(ByVal g As Graphics, ByVal zoom As Single, Optional ByVal Black As Boolean = False)
        End Sub
        ''' <summary>
        ''' The base picking tests return False, and Move and the Find methods do nothing or return
        ''' Nothing until a subclass overrides them.
        ''' </summary>
        Public Overridable Function IntersectsWith(ByVal rect As RectangleF) As Boolean
            Return False
        End Function
        Public Overridable Function SurroundedBy(ByVal rect As RectangleF) As Boolean
            Return False
        End Function
        Public Overridable Sub Move(ByVal x As Single, ByVal y As Single)
        End Sub
        Public Overridable Function FindPoint(ByVal box As RectangleF) As Object
            Return Nothing
        End Function
        Public Overridable Function FindMiddlePt(ByVal pot As PointF) As PointF?
            Return Nothing
        End Function
        Public Overridable Function FindVertexPt(ByVal pot As PointF) As PointF?
            Return Nothing
        End Function
    End Class

    ''' <summary>一个图层：图形的列表，可隐藏、可设为不可拾取</summary>
    <Serializable()>
    Public Class Layer
        Inherits List(Of BaseShape)
        Public Show As Boolean = True
        Public IsPickup As Boolean = True
        '可被删除工具清空（井壳层由 JsList 生成，不可）
        Public IsDelete As Boolean = True
    End Class

    ''' <summary>一张图纸：按名称排序的图层</summary>
    <Serializable()>
    Public Class Layers
        Inherits SortedList(Of String, Layer)
        Public Sub Draw(ByVal g As Graphics, ByVal z As Single)
            ' Layers are drawn in SortedList key order, so a layer later in that order paints over
            ' earlier ones; a hidden layer skips all of its shapes.
            For Each L In Values
                If L.Show Then
                    For Each s In L
                        If s.Show <> DisplayMode.NoShow Then s.Draw(g, z)
                    Next
                End If
            Next
        End Sub
        ''' <summary>从所在的图层删去图形</summary>
        Public Sub Delete(ByVal shape As BaseShape)
            For Each L In Values
                ' List.Remove drops the first match and reports True, so the search stops at the
                ' first layer that holds the shape.
                If L.Remove(shape) Then Return
            Next
        End Sub
        ''' <summary>选中的图形及子图形回到正常显示</summary>
        Public Sub SelectUp()
            For Each L In Values
                SelectUp(L)
            Next
        End Sub
        ''' <summary>
        ''' Only one level of Controls is visited, so children of children keep their mode; shapes
        ''' in any other mode, such as Focus, are left alone.
        ''' </summary>
        Public Shared Sub SelectUp(ByVal list As List(Of BaseShape))
            For Each s In list
                If s.Show = DisplayMode.Select Then s.Show = DisplayMode.Normal
                For Each c In s.Controls
                    If c.Show = DisplayMode.Select Then c.Show = DisplayMode.Normal
                Next
            Next
        End Sub
    End Class
End Namespace
