' Keeps an object's editable settings in an ordered Data list, where the first three entries back
' Name, Width and Height. The constructor fills Data, runs SetName once, then reruns it whenever
' the first entry's value changes, so the name stays unique among FaBan.CtList.
Imports My_DirectX

<Serializable()> _
Public Class ChenTaiFile
    Public FaBan As FaBanFil
    Public XGjing As BiaoZhuSB.Gjing
    Public YGjing As BiaoZhuSB.Gjing
    Public 类型 As Integer = 0
    Public isSTon As Boolean
    Public isDTon As Boolean
    Public Lae As String = "0"
    ''' <summary>
    ''' Properties read entries by index, so the constructor's add order must be kept.
    ''' </summary>
    Public Data As List(Of S_Value) = New List(Of S_Value)

    Sub New(ByVal FB As FaBanFil, ByVal n As String)
        FaBan = FB
        Data.Add(New S_Value("名称", n))
        Data.Add(New S_Value("宽度", 1000))
        Data.Add(New S_Value("高度", 1000))
        Data.Add(New S_Value("X旋转", "0"))
        Data.Add(New S_Value("Y旋转", "0"))
        Data.Add(New S_Value("父窗体", Me))
        SetName()
        AddHandler Data(0).ValueChanged, AddressOf SetName
    End Sub
    Sub SetName(Optional ByVal V As Object = Nothing)
        ' A name that is blank after trimming falls back to the default.
        Dim n As String = Data(0).Value.Trim(" ", "")
        If n = "" Then

            n = "陈台对象"
        End If

        Dim v_ As Boolean = False
        ' Repeats until a pass finds no other entry with this name; with "A" and "A_" present, "A"
        ' becomes "A__" after two passes.
        While v_ = False
            v_ = True
            For i = 0 To FaBan.CtList.Count - 1
                If Not FaBan.CtList(i).Equals(Me) Then
                    If FaBan.CtList(i).Name = n Then
                        n = n & "_"
                        v_ = False
                        Exit For
                    End If
                End If
            Next
        End While
        Data(0).SetValue = n
    End Sub

    Property Name As String
        Get

            Return Data(0).Value
        End Get
        Set(ByVal value As String)
            Data(0).Value = value
        End Set
    End Property
    Property Width As Single
        Get

            ' CSng throws if the stored value is not numeric.
            Return CSng(Data(1).Value)
        End Get
        Set(ByVal value As Single)
            Data(1).Value = value
        End Set
    End Property
    Property Height As Single
        Get

            Return CSng(Data(2).Value)
        End Get
        Set(ByVal value As Single)
            Data(2).Value = value
        End Set
    End Property
End Class
