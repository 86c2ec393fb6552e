''' <summary>
''' 料表行的简图编号（明细表简图库的编号，与 014 柱表的编号相同）：直条、一端弯钩的柱筋，箍筋，拉钩
''' </summary>
Public Class 简图编号
    ''' <summary>
    ''' 钢筋.Row picks 直条B, 左钩B, 右钩B or 两钩B from which ends carry hooks.
    ''' </summary>
    Public Const 直条B As String = "10000", 左钩B As String = "2020", 右钩B As String = "2021"
    Public Const 箍筋 As String = "22", 拉钩X As String = "32"
    '两端弯钩的梁筋：简图库的 20000
    Public Const 两钩B As String = "20000"
End Class
