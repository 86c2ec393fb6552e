Imports System.Math
Imports PType = MappingCAD.GlobalPara.PType
Imports BiaoZhuSB
Imports CadApplication.CADDraw
''' <summary>
''' Only a pair with equal X and equal Pai compares as 0; every other pair gets a strict order, with
''' Pai deciding only when X ties.
''' </summary>
Friend Class 主筋排序
    Implements IComparer(Of 钢筋)
    ''' <summary>
    ''' Larger LPoint.X sorts first; when X is equal, the larger Gjing.Pai sorts first.
    ''' </summary>
    Public Function Compare(ByVal Ga As 钢筋, ByVal Gb As 钢筋) As Integer Implements IComparer(Of 钢筋).Compare
        Dim I As Integer = -1
        ' For example, Ga at X 100 and Gb at X 250 give 1, so Gb sorts before Ga.
        If Ga.LPoint.X < Gb.LPoint.X Then
            I = 1
        ElseIf Ga.LPoint.X = Gb.LPoint.X Then
            If Ga.Gjing.Pai < Gb.Gjing.Pai Then
                I = 1
            ElseIf Ga.Gjing.Pai = Gb.Gjing.Pai Then
                I = 0
            Else
                I = -1
            End If
        Else
            I = -1
        End If
        Compare = I
    End Function
End Class
''' <summary>
''' Marked Serializable, so every field type here must also be serializable for the shape to go
''' through binary serialization.
''' </summary>
<Serializable()> Public Class 箍筋 : Inherits BaseShape
    Public Gjing As Gujing
    Public Liang As 跨
    Public Y As Single = 0
    Public PointX As C_PointF '锚固长度的结束点。
    Public PointY As C_PointF
    ''' <summary>
    ''' Holds three slots, indexes 0 to 2.
    ''' </summary>
    Public List_() = New Object(2) {}
    Public TextBox As CAD_Text

    Private Sub Ltool(ByVal sender As Object, ByVal nx As Single, ByVal ny As Single)

    End Sub
End Class
