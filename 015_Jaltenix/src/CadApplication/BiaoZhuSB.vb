Imports System.Text.RegularExpressions
Namespace Global
    ''' <summary>
    ''' 钢筋标注的读法：字母是钢筋级别（A、B、C...），其后的数字是直径；箍筋“级别直径@加密间距/非加密间距”；
    ''' 柱标高“起~止”（米），存为毫米。
    ''' </summary>
    Public Class BiaoZhuSB
        ''' <summary>一根主筋：级别 + 直径，如 C25</summary>
        <Serializable()>
        Public Class Jb_Zj
            Public Text As String = "", JB As String = "", ZJ As Integer
            Public Sub New(ByVal t As String)
                Text = If(t, "").Trim()
                Dim m = Regex.Match(Text, "(?<JB>[A-Za-z]*)(?<ZJ>\d*)")
                JB = m.Groups("JB").Value.ToUpper
                ZJ = Val(m.Groups("ZJ").Value)
            End Sub
        End Class

        ''' <summary>一组钢筋：根数 + 级别 + 直径，如 4C25</summary>
        <Serializable()>
        Public Class Gjing
            Public Text As String = "", SL As Integer, JB As String = "", ZJ As Integer
            Public Sub New(ByVal t As String)
                Text = If(t, "").Trim()
                Dim m = Regex.Match(Text, "(?<SL>\d*)(?<JB>[A-Za-z]+)(?<ZJ>\d+)")
                SL = Val(m.Groups("SL").Value)
                JB = m.Groups("JB").Value.ToUpper
                ZJ = Val(m.Groups("ZJ").Value)
            End Sub
        End Class

        ''' <summary>箍筋：级别直径@J1/J2，如 C8@100/200；只有一个间距时 J2 = J1</summary>
        <Serializable()>
        Public Class Gujing
            Public Text3 As String = "", JB As String = "", ZJ As Integer, J1 As Integer, J2 As Integer
            Public Sub New(ByVal t As String, Optional ByVal Check As Boolean = False)
                Text3 = If(t, "").Trim()
                Dim m = Regex.Match(Text3, "(?<JB>[A-Za-z]+)(?<ZJ>\d+)@(?<J1>\d+)(/(?<J2>\d+))?")
                If Not m.Success Then Return
                JB = m.Groups("JB").Value.ToUpper
                ZJ = Val(m.Groups("ZJ").Value)
                J1 = Val(m.Groups("J1").Value)
                J2 = If(m.Groups("J2").Success, Val(m.Groups("J2").Value), J1)
            End Sub
            Public ReadOnly Property Text As String
                Get
                    Return Text3
                End Get
            End Property
        End Class

        ''' <summary>柱段标高：起~止或起,止（米），Sb、Eb 为毫米</summary>
        <Serializable()>
        Public Class ZhuBdao
            Public Text As String = "", Sb As Long, Eb As Long
            Public Sub New(ByVal t As String)
                Text = If(t, "").Trim()
                Dim m = Regex.Match(Text, "(?<S>-?\d+(\.\d+)?)\s*[~～,，]\s*(?<E>-?\d+(\.\d+)?)")
                If Not m.Success Then Return
                Sb = Math.Round(Val(m.Groups("S").Value) * 1000)
                Eb = Math.Round(Val(m.Groups("E").Value) * 1000)
            End Sub
        End Class
    End Class
End Namespace
