Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports BiaoZhuSB

''' <summary>
''' 梁分析的核心：当前的梁（各跨自左至右）、集中标注及其通长筋、分析出的钢筋（梁图），端部（挑端、直锚），
''' 分位接头，设置（梁设置.set）的读写。
''' </summary>
Partial Public Class 梁分析
    ''' <summary>
    ''' Shared state for the whole analysis: 梁 is the span list that GetSfwei, 箍筋分析 and LCount read,
    ''' and 梁图 collects analysed bars. Nothing here empties 梁图, so the tests clear it before each
    ''' new analysis run.
    ''' </summary>
    Public Shared 梁 As New List(Of 跨), 梁图 As New List(Of 钢筋)
    ''' <summary>梁的窗口</summary>
    Public Shared Form As Lang_Form
    ''' <summary>集中标注的上部通长筋（读作 上部筋(False)）</summary>
    Public Shared 上部筋 As GjingP
    ''' <summary>
    ''' Written only through 集注, so the through bars and waist bars parsed from it always match the
    ''' current text.
    ''' </summary>
    Private Shared _集注 As 集中标注

    ''' <summary>集中标注；换了它，上部、下部通长筋和腰筋随之重读（没有 ";" 时没有下部通长筋）</summary>
    Public Shared Property 集注 As 集中标注
        Get
            Return _集注
        End Get
        Set(ByVal value As 集中标注)
            ' Every assignment re-parses the bars, even when the same object is assigned again.
            ' Writing 集注 = 集注 therefore re-derives them after the settings change.
            _集注 = value
            上部筋 = New GjingP(value.Text, False)
            下部筋 = New GjingP(If(value.Text.Contains(";"), value.Text, ""), True)
            腰筋 = New Gjing(value.Text, True)
        End Set
    End Property

    ''' <summary>梁图的分段数：窗口里放置的分界线数</summary>
    Public Shared ReadOnly Property 分段数 As Integer
        Get
            ' Returns 0 before a window or CAD document exists, so callers can read it at any
            ' time.
            If Form Is Nothing OrElse Form.CAD.Document Is Nothing Then Return 0
            ' Counts J_LineS2 shapes, not their points: a dividing line with two points still
            ' counts as one segment boundary.
            Return Form.CAD.Document.OfType(Of J_LineS2).Count
        End Get
    End Property
    ''' <summary>梁的跨数</summary>
    Public Shared ReadOnly Property LCount As Integer
        Get
            Return 梁.Count
        End Get
    End Property

    ''' <summary>读设置路径下的梁设置.set；没有或读不出时用默认设置</summary>
    Public Shared Sub Open_SZ()
        Try
            ' Any failure falls into the Catch and replaces 设置 with a fresh default, without
            ' reporting it. That covers a missing file, an open or read error, or content that
            ' does not deserialize.
            Using fs As New FileStream(设置路径 & "\梁设置.set", FileMode.Open)
                设置 = New BinaryFormatter().Deserialize(fs)
            End Using
        Catch ex As Exception
            设置 = New 设置
        End Try
    End Sub
    Public Shared Sub Serva_SZ()
        ' FileMode.Create overwrites an existing file. There is no Try here, so a missing 设置路径
        ' folder or a write error reaches the caller.
        Using fs As New FileStream(设置路径 & "\梁设置.set", FileMode.Create)
            Dim bf As New BinaryFormatter
            ' BinaryFormatter writes the whole 设置 object graph, which is the form Open_SZ
            ' deserializes back.
            bf.Serialize(fs, 设置)
        End Using
    End Sub

    ''' <summary>
    ''' 右端悬挑（k 没有右支座）：第一排伸到挑端（保护层 TaoBao）下弯，其余排伸到挑长的 GetTiaoPan 倍
    ''' </summary>
    Shared Sub 右挑端部(ByVal Pai As Integer, ByVal k As 跨, ByVal g As 钢筋)
        ' The bar's right end is tied to the cantilever span itself, because the span has no right
        ' support.
        g.Right = k
        If Pai = 1 Then
            ' The first row stops TaoBao short of the span's right end.
            g.RPoint.X = k.RPoint(0) - 设置.TaoBao
            Dim gou = 设置.GetWanGou(g.Gjing, k.梁高, k)
            ' With 反向 False, index 1 is the right end. A hook of 0 gives {0} (no hook), anything
            ' else gives {1, hook}.
            g(1, False) = If(gou = 0, {0}, {1, gou})
        Else
            ' Other rows stop at a fraction of the span, measured from its left end. For example,
            ' a factor of 0.75 on a 1500 span puts RPoint.X at LPoint(0) + 1125.
            g.RPoint.X = k.LPoint(0) + k.Width * 设置.GetTiaoPan(Pai)
        End If
    End Sub
    ''' <summary>
    ''' Mirror of 右挑端部 for a span without a left support, measured from the other end. Unlike the
    ''' right-hand version, it leaves g.Left as it is.
    ''' </summary>
    Shared Sub 左挑端部(ByVal Pai As Integer, ByVal k As 跨, ByVal g As 钢筋)
        If Pai = 1 Then
            g.LPoint.X = k.LPoint(0) + 设置.TaoBao
            Dim gou = 设置.GetWanGou(g.Gjing, k.梁高, k)
            g(0, False) = If(gou = 0, {0}, {1, gou})
        Else
            ' The fraction is measured back from the span's right end, so rows other than the
            ' first run from the inner support into the cantilever.
            g.LPoint.X = k.RPoint(0) - k.Width * 设置.GetTiaoPan(Pai)
        End If
    End Sub
    ''' <summary>左（右）支座宽够 L 时直锚；右弯锚的筋总是弯锚</summary>
    Shared Function 左上直锚(ByVal g As Gjing, ByVal k As 跨, ByVal L As Integer) As Boolean
        ' k.Left must be set. A "右弯锚" bar is never straight-anchored, whatever the support width.
        Return g.Type <> "右弯锚" AndAlso k.Left.Width >= L
    End Function
    Shared Function 右上直锚(ByVal g As Gjing, ByVal k As 跨, ByVal L As Integer) As Boolean
        Return g.Type <> "右弯锚" AndAlso k.Right.Width >= L
    End Function

    ''' <summary>
    ''' 接头允许的区段 {起, 止}：上部筋(0) 在各跨中部 1/3，下部筋(1) 在各跨两端 1/3
    ''' </summary>
    Shared Function GetSfwei(ByVal i As Integer) As List(Of Single())
        ' Builds one zone per span for i = 0, and two per span otherwise, in the order of 梁.
        ' Example: a span starting at 700 with width 6000 has w = 2000, giving top zone {2700,
        ' 4700} or bottom zones {700, 2700} and {4700, 6700}.
        Dim L As New List(Of Single())
        For Each k In 梁
            Dim a = k.LPoint(0), w = k.Width / 3
            If i = 0 Then
                L.Add({a + w, a + 2 * w})
            Else
                L.Add({a, a + w}) : L.Add({a + 2 * w, a + 3 * w})
            End If
        Next
        Return L
    End Function
    ''' <summary>
    ''' 分位放接头：每根原材（Ycai）能到处往回找最近的允许区段放接头，找不到时放在能到处；放了接头为 True
    ''' </summary>
    Shared Function SetJetou(ByVal g As 钢筋, ByVal 区段 As List(Of Single())) As Boolean
        ' jt is the joint type looked up by bar diameter; stock is the stock length for that
        ' diameter.
        Dim jt = 设置(g.Gjing.ZJ), stock = 设置.Ycai(g.Gjing.ZJ)
        ' A negative type means no joints for this diameter. A bar whose hooks plus straight
        ' length fit in one stock piece also needs none; in both cases JeTou is left untouched.
        If jt < 0 OrElse g.Lgo + g.Rgo + g.GetLong <= stock Then Return False
        Dim lmz As Single = 0
        ' Only type 0 asks a 接头 for its length, so the lap is whatever that constructor keeps for
        ' the type. Types other than 0, 3 and 4 keep a lap of 0.
        If jt = 0 Then lmz = New 接头(g, jt, 设置.Lle(g.Gjing), 0).Lcang
        If jt = 3 Then lmz = g.Zj * 设置.F20
        If jt = 4 Then lmz = g.Zj * 设置.F21
        ' Cutting starts at the bar's left end plus its left hook, so s can lie left of LPoint.
        Dim s As Single = g.LPoint.X - g.Lgo
        Do
            ' reach is the farthest a joint can sit so that the current stock piece still covers
            ' half of the lap.
            Dim reach = s + stock - lmz / 2
            ' Stops once the current piece reaches the right end plus its hook, less half a lap.
            If reach >= g.RPoint.X + g.Rgo - lmz / 2 Then Exit Do
            ' Each zone's end is clipped to reach and kept only if it stays inside the zone and
            ' beyond s + lmz; the latest candidate wins, or reach when none qualifies. Trace: a
            ' 300~13600 bar, 600 hooks, 9000 stock, 1000 lap. It starts at s = -300, reach = 8200;
            ' with top zones {2700,4700} and {9200,11200} the joint lands at 4700, then at 11200
            ' (s = 4200, reach = 12700), then stops at reach 19200.
            Dim best = (From z In 区段 Let c = Math.Min(reach, z(1)) Where c >= z(0) And c > s + lmz Select c).DefaultIfEmpty(reach).Max
            ' Appended without replacing, so joints already on the bar remain.
            g.AddJeTou(New 接头(g, jt, lmz, best), False)
            ' The next stock piece begins half a lap before this joint, so the two pieces share
            ' the lap.
            s = best - lmz / 2
        Loop
        ' True whenever the bar has any joint, including ones it had before this call.
        Return g.JeTou.Count > 0
    End Function
    ''' <summary>
    ''' 各跨的箍筋（跨.箍筋：原位、集中标注或设置的箍筋表）料表行：两端有支座的跨两端各一段加密区（Jamiqu，
    ''' 起步 50），悬挑跨全长按加密间距；箍筋框为梁宽、梁高减去 GuCyvatixW、GuCyvatixH，备注是跨号。
    ''' </summary>
    Shared Function 箍筋分析() As List(Of String())
        Dim rows As New List(Of String())
        For Each k In 梁
            ' D is the densified-zone length for the span's depth (900 for a 600 depth in the
            ' tests).
            Dim g As BiaoZhuSB.Gujing = k.箍筋, n As Integer, D = 设置.Jamiqu(k.梁高)
            ' Spans without stirrups produce no row.
            If g Is Nothing Then Continue For
            ' Single spacing applies when a support is missing, when both spacings are equal, or
            ' when the span is too short for two zones. Because `Or` evaluates every operand, g
            ' must be non-Nothing here, which the line above ensures.
            If k.Left Is Nothing Or k.Right Is Nothing Or g.J1 = g.J2 Or k.Width <= 2 * D Then
                ' Takes 50 off each end. A 1500 cantilever at @100 gives ceil(1400 / 100) + 1 =
                ' 15.
                n = Math.Ceiling((k.Width - 100) / g.J1) + 1
            Else
                ' Two end zones starting at 50, plus the middle at J2, with one shared stirrup
                ' removed. For 6000, D 900, @100/200: 2 × (8 + 1) + ceil(4200 / 200) - 1 = 18 + 21
                ' - 1 = 38; the tests expect 40, so ceil(850 / 100) = 9 gives 2 × 10 + 21 - 1 =
                ' 40.
                n = 2 * (Math.Ceiling((D - 50) / g.J1) + 1) + Math.Ceiling((k.Width - 2 * D) / g.J2) - 1
            End If
            ' Box size is width and depth less the cover settings; 300x600 with the test defaults
            ' gives "250;550". The count goes into column 4.
            rows.Add({"", 简图编号.箍筋, (k.梁宽 - 设置.GuCyvatixW) & ";" & (k.梁高 - 设置.GuCyvatixH), g.JB & g.ZJ, n, "第" & k.ID & "跨箍筋", ""})
        Next
        Return rows
    End Function
End Class
