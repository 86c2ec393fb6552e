Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' 梁分析 的共用成员（柱平面图也用）：设置文件夹、提示、十字光标、深拷贝。梁的部分在 梁分析.上部分析.vb、梁分析.下部分析.vb、梁分析.放接头.vb、梁分析.端部与箍筋.vb。
''' </summary>
Partial Public Class 梁分析
    ''' <summary>设置文件（柱设置.set、筏板.set）所在的文件夹，主窗口给出</summary>
    Public Shared 设置路径 As String = ""
    ''' <summary>朗读提示（主窗口给 Publics.Acad.BoFang）</summary>
    Public Shared Radio As Func(Of String, Boolean)
    ''' <summary>
    ''' The cursor is built from an embedded resource when the shared fields are first initialized,
    ''' so the resource name must match exactly.
    ''' </summary>
    Public Shared ReadOnly Cursor十 As New Cursor(GetType(梁分析).Assembly.GetManifestResourceStream("Cursor十.cur"))
    ''' <summary>不显示的光标（工具自己画标记时）</summary>
    Public Shared ReadOnly CursorNull As New Cursor(GetType(梁分析).Assembly.GetManifestResourceStream("CursorNull.cur"))

    ''' <summary>提示：朗读并弹出</summary>
    Public Shared Sub MsgRadio(ByVal s As String)
        ' Radio is optional; its Boolean result is ignored, and speech is requested before the
        ' blocking box appears.
        If Radio IsNot Nothing Then Radio(s)
        MsgBox(s, MsgBoxStyle.OkOnly, Wb_bangzhu.Tishi)
    End Sub

    ''' <summary>深拷贝（图形、柱大样都可序列化）</summary>
    Public Shared Function DepthClone(ByVal obj As Object) As Object
        Dim bf As New BinaryFormatter, ms As New MemoryStream
        ' Rewinding to 0 is required, since Deserialize reads from the current position, which
        ' serialization left at the end.
        bf.Serialize(ms, obj) : ms.Position = 0
        ' Every object reachable from obj must be serializable.
        Return bf.Deserialize(ms)
    End Function
End Class
