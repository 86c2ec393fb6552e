''' <summary>
''' Names three serializable Integer values: 下部 is 0, 中部 1, 上部 2.
''' </summary>
<Serializable>
Public Enum 部位 As Integer
    下部 = 0
    中部 = 1
    上部 = 2
End Enum
