' Helpers that turn a colour into a packed RGB integer and write a box as a closed text polyline
' record.
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports CadApplication.CADDraw

Module 公共

    Public Function ColorTo16(ByVal C As Color) As Integer
        ' Each channel is padded to two hex digits and alpha is dropped. For example, R=255, G=0,
        ' B=16 gives "FF0010", which is 16711696.
        Dim a = Hex(C.R), b = Hex(C.G), d = Hex(C.B)
        If a.Length = 1 Then a = "0" & a
        If b.Length = 1 Then b = "0" & b
        If d.Length = 1 Then d = "0" & d
        Return Convert.ToInt32(a & b & d, 16)
    End Function

    ''' <summary>
    ''' The record starts at the smaller-X, smaller-Y corner shifted by nx and ny. It visits the
    ''' four corners and repeats the first to close the ring, writing the weight twice per point.
    ''' Numbers follow the current culture's formatting.
    ''' </summary>
    Public Function C_boxLisp(ByVal box As C_Box, ByVal nx As Single, ByVal ny As Single) As String
        Dim x0 = Math.Min(box.StartPoint.X, box.EndPoint.X) + nx,
            y0 = Math.Min(box.StartPoint.Y, box.EndPoint.Y) + ny
        Dim Str = "Polyline"
        Str += vbLf & ColorTo16(box.PenColor) & ""
        Str += vbLf & "(" & x0 & "," & y0 & "," & box.Weight & "," & box.Weight & ")"
        Str += vbLf & "(" & x0 & "," & y0 + box.Height & "," & box.Weight & "," & box.Weight & ")"
        Str += vbLf & "(" & x0 + box.Width & "," & y0 + box.Height & "," & box.Weight & "," & box.Weight & ")"
        Str += vbLf & "(" & x0 + box.Width & "," & y0 & "," & box.Weight & "," & box.Weight & ")"
        Str += vbLf & "(" & x0 & "," & y0 & "," & box.Weight & "," & box.Weight & ")"
        Str += vbLf & ""
        Return Str
    End Function

End Module
