Imports System.Windows.Forms
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports System.Runtime.InteropServices.Marshal

''' <summary>
''' Explicit values 0–5 keep each joint kind's number independent of member order.
''' </summary>
Public Enum 接头类型
    搭接 = 0
    对焊 = 1
    套筒 = 2
    单面焊 = 3
    双面焊 = 4
    反丝套筒 = 5
End Enum
