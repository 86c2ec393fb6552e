Imports Jaltenix
Imports System.Text.RegularExpressions
Namespace Global.Post
    ''' <summary>
    ''' 柱大样取图：ZuShen 的识别（AllChoice 点选、Surround 围选），结果按编号给出：
    ''' 主筋点 GPointS，箍筋 BoxS 与拉钩 HokS 以点的 Index 指向主筋，线 GLineS；
    ''' 选到的文字里读柱名、箍筋（含 @）和标高（起~止）。
    ''' </summary>
    Public Class Execution
        Public Class Pot
            Public Pt As PointF, FixedX, FixedY As Boolean, Text As String = "", Index As Integer
        End Class
        Public Class Box
            Public LBpt, LTpt, RTpt, RBpt As Pot
        End Class
        Public Class Hok
            Public LPt, RPt As Pot
        End Class
        Public Shared GPointS As New List(Of Pot), BoxS As New List(Of Box), HokS As New List(Of Hok), GLineS As New List(Of X_Line)
        Public Shared Name As String = "", GetGuCyvatix As New BiaoZhuSB.Gujing(""), Elevation As PointF

        Public Shared Property Zom As Single
            Get
                Return ZuShen.Zom
            End Get
            Set(ByVal value As Single)
                ZuShen.Zom = value
            End Set
        End Property

        Public Shared Sub AllChoice()
            ZuShen.Distinguish(0)
            Collect()
        End Sub
        Public Shared Sub Surround()
            ZuShen.Distinguish(1)
            Collect()
        End Sub

        ''' <summary>
        ''' Collect assumes ZuShen.Distinguish has just run, because it rebuilds every shared list
        ''' from ZuShen's current results.
        ''' </summary>
        Private Shared Sub Collect()
            ' The lists are cleared first so that repeated calls replace the previous selection
            ' instead of adding to it.
            GPointS.Clear() : BoxS.Clear() : HokS.Clear() : GLineS.Clear()
            ' P maps a ZuShen GPoint to the Pot at the same position, which works only because the
            ' loop below adds Pots in ZuShen.GPointS order. A point that is not in that list gives
            ' IndexOf -1, and the indexer then throws.
            Dim P = Function(g As GPoint) GPointS(ZuShen.GPointS.IndexOf(g))
            For Each g In ZuShen.GPointS
                ' Index is the count before Add, so the Pots are numbered 0, 1, 2 and so on,
                ' matching their list positions.
                GPointS.Add(New Pot With {.Pt = g.Point, .FixedX = g.isX, .FixedY = g.isY, .Text = If(g.sTyp Is Nothing, "", g.sTyp.Text), .Index = GPointS.Count})
            Next
            For Each k In ZuShen.Gujin
                ' GPoint1 to GPoint4 are taken as the corners in the order LB, LT, RT, RB.
                BoxS.Add(New Box With {.LBpt = P(k.GPoint1), .LTpt = P(k.GPoint2), .RTpt = P(k.GPoint3), .RBpt = P(k.GPoint4)})
            Next
            For Each k In ZuShen.Lagou
                HokS.Add(New Hok With {.LPt = P(k.GPoint1), .RPt = P(k.GPoint2)})
            Next
            GLineS.AddRange(ZuShen.LineS.Select(Function(L) L.Line))
            ' The text results are reset so that a selection without matching text leaves them
            ' empty.
            Name = "" : GetGuCyvatix = New BiaoZhuSB.Gujing("") : Elevation = PointF.Empty
            For Each t In ZuShen.List4
                ' For "-0.050~3.550", group 1 is "-0.050" and group 3 is "3.550". The full-width
                ' tilde is accepted too.
                Dim m = Regex.Match(t, "(-?\d+(\.\d+)?)\s*[~～]\s*(-?\d+(\.\d+)?)")
                ' A text with @ is read as stirrups even if it also holds a range. Later stirrup
                ' and elevation texts overwrite earlier ones, while the name keeps the first
                ' match.
                If t.Contains("@") Then
                    GetGuCyvatix = New BiaoZhuSB.Gujing(t)
                ElseIf m.Success Then
                    ' Elevation.X is the start and Y is the end, so the example above gives
                    ' (-0.05, 3.55).
                    Elevation = New PointF(Val(m.Groups(1).Value), Val(m.Groups(3).Value))
                ElseIf Name = "" AndAlso Regex.IsMatch(t, "^[A-Za-z]*Z[A-Za-z]*\d", RegexOptions.IgnoreCase) Then
                    Name = t.Trim
                End If
            Next
        End Sub
    End Class
End Namespace
