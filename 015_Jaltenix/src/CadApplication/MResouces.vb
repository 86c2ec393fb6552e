Namespace Global.Wb_bangzhu
    ''' <summary>柱平面图的提示标题、文件过滤、图层名等常量</summary>
    Public Module MResouces
        Public Const Tishi As String = "提示"
        ''' <summary>
        ''' Dialog filter format of description|pattern pairs, here two entries: the .zpt files and
        ''' all files.
        ''' </summary>
        Public Const Wenjian As String = "柱平面图(*.zpt)|*.zpt|所有文件(*.*)|*.*"
        Public Const Copyright As String = "- "
        '柱类型文字都含“柱”
        Public Const Cao As String = "柱"
        Public Const Hao As String = " "
        '拾取的图（其文字在“柱名”）、柱（QZhu）、基点标记所在的图层
        Public Const Pub_layer As String = "柱"
        Public Const Qz_Layer As String = "柱筋"
        Public Const Zs_Layer As String = "柱标注"
    End Module
End Namespace
