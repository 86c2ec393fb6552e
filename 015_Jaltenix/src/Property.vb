''' <summary>
''' Serializable data holders: a class of defaults, a value wrapper that notifies listeners when
''' assigned through Value but not through SetValue, and a top/bottom board-style pair.
''' </summary>
<Serializable()>
Public Class 筏设
    Public F1 As String = 管理设置.管理设置.Ushn1vyok(2996)
    Public F2 As String = 管理设置.管理设置.Ushn1vyok(3204)
    Public F3 As String = 管理设置.管理设置.Ushn1vyok(3162)
    Public F4 As Long = 9000
    Public F5 As 接头类型 = 接头类型.套筒
End Class
<Serializable()>
Public Class S_Value
    Public Delegate Sub ValueChangedEventHandler(ByVal value As Object)
    Public Property Text As String
    Public Event ValueChanged As ValueChangedEventHandler
    Private _Value As Object
    Public Property Value As Object
        Get
            Return _Value
        End Get
        Set(ByVal value As Object)
            _Value = value

            ' The event passes the wrapper itself rather than the new value, so handlers read
            ' Value from the sender.
            RaiseEvent ValueChanged(Me)
        End Set
    End Property
    ''' <summary>
    ''' Stores without raising ValueChanged, for silent updates.
    ''' </summary>
    Public WriteOnly Property SetValue As Object
        Set(ByVal value As Object)
            _Value = value
        End Set
    End Property

    Sub New(ByVal t As String, ByVal v As Object)
        Text = t
        ' Goes through Value, but no handler can be attached yet, so the raised event reaches
        ' nobody.
        Value = v
    End Sub

End Class
''' <summary>
''' 筏板边的板样式（DialogFSZ）：TType 上、BType 下，先是样式号（0 无、1 单法兰、2 双法兰、3 单V、4 双V），其后是其尺寸
''' </summary>
<Serializable()>
Public Class FaBaiType
    ''' <summary>
    ''' Both arrays start as style 0 with no sizes following.
    ''' </summary>
    Public TType As Object() = {0}
    Public BType As Object() = {0}
End Class
