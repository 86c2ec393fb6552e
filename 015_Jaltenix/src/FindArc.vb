' Reads the entities the user picks on screen in a connected AutoCAD drawing, scales every
' coordinate by Zoom, and sorts them by entity type. Lines and thin polyline segments become
' X_Line segments, wide polylines become bounding boxes, and two-vertex polylines with thickness
' become points. Text strings are collected as well. Work happens inside a named temporary
' selection set that is always deleted at the end. AddGpt maintains the shared GPointS list,
' rejecting points that lie close to one already stored.
Imports MappingCAD
Public Class FindArc

    Public Shared BF As Integer = 25 '搜索边框大小，默认25px
    ''' <summary>
    ''' Multiplies each drawing coordinate read in GetElement, so changing it rescales every line,
    ''' box and point produced.
    ''' </summary>
    Public Shared Zoom As Single = 1.0
    Public Shared GujinS As New List(Of GGujin)
    Public Shared GPointS As New List(Of GPoint)
    Public Shared LagouS As New List(Of GLagou)
    Public Shared LineS As New List(Of GLine)

    Public Shared Sub GetElement()
        ' Nothing is read unless the connection check returns True.
        If AutoCADopen.连接CAD Then
            Dim AcadSSet As Object = AutoCADopen.AcadDet.SelectionSets.Add("AcadSSet")
            AcadSSet.SelectOnScreen()
            AutoCADopen.MinCAD()
            Dim LineS As New List(Of X_Line)
            Dim LineS2 As New List(Of X_Line)
            Dim Kuang As New List(Of X_Box)
            Dim WenzhenS As New List(Of String)
            Try
                For i As Integer = 0 To AcadSSet.Count - 1
                    Select Case AcadSSet.Item(i).EntityName
                        Case "AcDbLine"
                            Dim Zb As Object = AcadSSet.Item(i).StartPoint
                            Dim Zb2 As Object = AcadSSet.Item(i).EndPoint
                            Dim XL As New X_Line(Zb(0) * Zoom, Zb(1) * Zoom, Zb2(0) * Zoom, Zb2(1) * Zoom)
                            LineS.Add(XL)
                        Case "AcDbPolyline"
                            Dim Zbz As Object = AcadSSet.Item(i).Coordinates
                            ' Coordinates is a flat x,y array, so an upper bound of 3 means
                            ' exactly two vertices.
                            Dim Ubz As Integer = UBound(Zbz, 1)
                            Dim r As Double, kd As Double
                            ' Fills r and kd with the widths of segment 0, but only r decides
                            ' whether the polyline counts as wide.
                            AcadSSet.Item(i).GetWidth(0, r, kd)
                            If Ubz = 3 Then
                                Dim XL As New X_Line(Zbz(0) * Zoom, Zbz(1) * Zoom, Zbz(2) * Zoom, Zbz(3) * Zoom)
                                ' A thick two-vertex polyline is kept only as its midpoint, not as
                                ' a segment.
                                If AcadSSet.Item(i).Thickness > 0 Then
                                    AddGpt(XL.Middle)
                                Else
                                    If r > 1 Then
                                        LineS2.Add(XL)
                                    Else
                                        LineS.Add(XL)
                                    End If
                                End If
                            ElseIf Ubz > 1 Then
                                Dim ZuobiaoShu As New List(Of Double())
                                ' Pairs values into vertices, e.g. an upper bound of 5 gives
                                ' vertices from indices 0, 2 and 4; the guard drops an unpaired
                                ' trailing value.
                                For i2 As Integer = 0 To Ubz Step 2
                                    If i2 + 1 <= Ubz Then
                                        ZuobiaoShu.Add({Zbz(i2) * Zoom, Zbz(i2 + 1) * Zoom})
                                    End If
                                Next
                                ' A wide polyline becomes its axis-aligned bounding box; boxes 1
                                ' unit or less in width or height are dropped.
                                If r > 1 Then '多段线宽
                                    Dim Xmin As Double = ZuobiaoShu.Min(Function(P) P(0))
                                    Dim Ymin As Double = ZuobiaoShu.Min(Function(P) P(1))
                                    Dim Xmax As Double = ZuobiaoShu.Max(Function(P) P(0))
                                    Dim Ymax As Double = ZuobiaoShu.Max(Function(P) P(1))
                                    Dim GK As New X_Box(Xmin, Ymin, Xmax, Ymax)
                                    If GK.Width > 1 And GK.Height > 1 Then Kuang.Add(GK)
                                Else
                                    For i2 As Integer = 0 To ZuobiaoShu.Count - 2
                                        Dim XL As New X_Line(ZuobiaoShu(i2), ZuobiaoShu(i2 + 1))
                                        LineS.Add(XL)
                                    Next
                                    ' Closed polylines get an extra segment from the last vertex
                                    ' back to the first.
                                    If AcadSSet.Item(i).Closed Then
                                        Dim XL As New X_Line(ZuobiaoShu.Last, ZuobiaoShu(0))
                                        LineS.Add(XL)
                                    End If
                                End If
                            End If
                        Case "AcDbText"
                            Dim ZF As String = AcadSSet.Item(i).TextString
                            WenzhenS.Add(AutoCADopen.转符(ZF))
                    End Select
                Next
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                ' Deleting the named set lets the next call add "AcadSSet" again.
                AcadSSet.Delete()
            End Try
        End If
    End Sub
    Public Shared Sub Analysis()
    End Sub
    ''' <summary>
    ''' Adds Pt only if its X_Line length to every stored point is 30 or more; with (0,0) stored,
    ''' (20,20) at about 28.3 is rejected and (30,0) is added.
    ''' </summary>
    Public Shared Sub AddGpt(ByVal Pt As PointF)
        Dim s As Boolean = True
        For P As Integer = 0 To GPointS.Count - 1
            Dim Xl As New X_Line(Pt, GPointS(P).Point)
            If Xl.Length < 30 Then
                s = False
                Exit For
            End If
        Next
        If s Then GPointS.Add(New GPoint(Pt))
    End Sub

End Class
