Imports System.Windows.Forms
Imports System.Runtime.InteropServices.Marshal

''' <summary>
''' Explicit values keep each joint kind's number independent of member order.
''' </summary>
Public Enum 接头类型
    搭接 = 0
    对焊 = 1
    套筒 = 2
    单面焊 = 3
    双面焊 = 4
    反丝套筒 = 5
    '筏板的接头（JiChu.Llae）：焊接即对焊，直螺纹即套筒
    焊接 = 1
    直螺纹 = 2
    冷挤压 = 6
End Enum
