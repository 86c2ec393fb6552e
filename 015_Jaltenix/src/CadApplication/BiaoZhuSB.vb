Imports System.Text.RegularExpressions
Namespace Global
    ''' <summary>
    ''' 钢筋标注的读法：字母是钢筋级别（A、B、C...），其后的数字是直径；箍筋“级别直径@加密间距/非加密间距”；
    ''' 柱标高“起~止”（米），存为毫米。
    ''' </summary>
    Public Class BiaoZhuSB
        ''' <summary>一根主筋：级别 + 直径，如 C25</summary>
        <Serializable()>
        Public Class Jb_Zj
            Public Text As String = "", JB As String = "", ZJ As Integer
            Public Sub New(ByVal t As String)
                Text = If(t, "").Trim()
                ' Both parts may be empty, so the match always succeeds at the start. "C25" gives
                ' C and 25. A leading character that is neither an ASCII letter nor a digit leaves
                ' JB "" and ZJ 0, since Val("") is 0.
                Dim m = Regex.Match(Text, "(?<JB>[A-Za-z]*)(?<ZJ>\d*)")
                JB = m.Groups("JB").Value.ToUpper
                ZJ = Val(m.Groups("ZJ").Value)
            End Sub
        End Class

        ''' <summary>一组钢筋：根数 + 级别 + 直径，如 4C25；名称在前时（筏板集水坑的 JBC14）级别是直径前的那个字母</summary>
        <Serializable()>
        Public Class Gjing
            Public Text As String = "", SL As Integer, JB As String = "", ZJ As Integer
            '排：1 为最外一排；GetValue：来处的标记（"G" 构造腰筋、"下部"...）
            Public Pai As Integer = 1, GetValue As String = ""
            Public Sub New(ByVal t As String)
                Text = If(t, "").Trim()
                ' The match begins at the first letter that is directly followed by digits. "4C25"
                ' gives 4, C, 25. "JBC14" skips J and B and gives SL 0, C, 14.
                Dim m = Regex.Match(Text, "(?<SL>\d*)(?<JB>[A-Za-z])(?<ZJ>\d+)")
                SL = Val(m.Groups("SL").Value)
                JB = m.Groups("JB").Value.ToUpper
                ZJ = Val(m.Groups("ZJ").Value)
            End Sub
            Public Sub New(ByVal nSL As Integer, ByVal nJB As String, ByVal nZJ As Integer, ByVal nGetValue As String, ByVal nPai As Integer)
                SL = nSL : JB = nJB : ZJ = nZJ : GetValue = nGetValue : Pai = nPai
                ' Rebuilds the text from the parts, e.g. (2, "C", 25) gives "2C25".
                Text = SL & JB & ZJ
            End Sub
        End Class

        ''' <summary>
        ''' 一处的纵筋：如 6C25 4/2（分两排，上排 4 根）、2C25+2C22、上;下 两部“2C25;4C25”。
        ''' 排从梁的外边数起：上部筋第一个数是第一排，下部筋（isDown）最后一个数是第一排。
        ''' GetN(排) 逐根组取出（取出后 Count 减少），该排取完时返回 Nothing。
        ''' </summary>
        <Serializable()>
        Public Class GjingP
            ''' <summary>
            ''' Sum is the total bar count over all groups. It is fixed when parsing and does not
            ''' drop as GetN or 分离G remove groups.
            ''' </summary>
            Public Text As String = "", Sum As Integer
            Private Items As New List(Of Gjing)
            Public Sub New(ByVal t As String, ByVal isDown As Boolean)
                Text = If(t, "")
                Dim s = Text.ToUpper, k = s.IndexOf(";")
                ' The upper part is taken from before ';' and the lower part from after it.
                ' "2C25;4C25" read with isDown gives "4C25". Without ';' both use the whole text.
                If k >= 0 Then s = If(isDown, s.Substring(k + 1), s.Substring(0, k))
                ' Only the first match is used. The lookbehind keeps digits that follow a letter,
                ' digit, '@', '.' or '/' from starting a group, so "C8@100" is not read as bars.
                ' Grades are limited to A–E.
                Dim m = Regex.Match(s, "(?<![A-Z\d@/.])(?<G>\(?\d+[A-E]\d+\)?(\+\(?\d+[A-E]\d+\)?)*)(\s+(?<P>\d+(\(-?\d+\))?(/\d+(\(-?\d+\))?)+))?")
                If Not m.Success Then Return
                ' Val stops at '(' so "4(-2)" counts as 4. With no row spec the split yields {""},
                ' giving rows {0}, which puts everything in row 1.
                Dim rows = (From r In m.Groups("P").Value.Split("/"c) Select CInt(Val(r))).ToList
                ' Reversed so that the last number of a bottom-bar spec becomes row 1.
                If isDown Then rows.Reverse()
                Dim row = 0, used = 0
                For Each g In Split(m.Groups("G").Value.Replace("(", "").Replace(")", ""), "+")
                    Dim j As New Gjing(g), n = j.SL
                    Sum += n
                    While n > 0
                        '末排或没有分排时余下的都在这一排
                        Dim c = If(row >= rows.Count - 1 OrElse rows(row) = 0, n, Math.Min(n, rows(row) - used))
                        Items.Add(New Gjing(c, j.JB, j.ZJ, "", row + 1))
                        n -= c : used += c
                        If row < rows.Count - 1 AndAlso used >= rows(row) Then row += 1 : used = 0
                    End While
                Next
            End Sub
            Public ReadOnly Property Count As Integer
                Get
                    Return Items.Count
                End Get
            End Property
            Public Function GetN(ByVal Pai As Integer) As Gjing
                Dim g = Items.Find(Function(i) i.Pai = Pai)
                ' When no group is left in that row, Find gives Nothing, the Remove has no effect
                ' and Nothing is returned.
                Items.Remove(g)
                Return g
            End Function
            ''' <summary>同一标注重新读出的一组（上部 False、下部 True），供各跨各取一份</summary>
            Default Public ReadOnly Property Item(ByVal isDown As Boolean) As GjingP
                Get
                    ' The text is reparsed on each access, so every span gets an independent copy
                    ' whose GetN calls do not affect the others.
                    Return New GjingP(Text, isDown)
                End Get
            End Property
        End Class

        ''' <summary>梁截面：宽x高，或 宽x高1/高2（两端不同高，H 取高1）</summary>
        <Serializable()>
        Public Class Jiemian
            Public W, H, H1, H2 As Integer
            Public Sub New(ByVal t As String)
                Dim m = Regex.Match(If(t, ""), "(?<W>\d+)\s*[xX×*]\s*(?<H1>\d+)(\s*/\s*(?<H2>\d+))?")
                If Not m.Success Then Return
                ' "300x600" gives W 300 and H 600, with H1 and H2 left 0. "300x600/500" also sets
                ' H1 600 and H2 500. No match leaves all four at 0.
                W = Val(m.Groups("W").Value) : H = Val(m.Groups("H1").Value)
                If m.Groups("H2").Success Then H1 = H : H2 = Val(m.Groups("H2").Value)
            End Sub
        End Class

        ''' <summary>集中标注的梁名：首行第一段，如“KL1(2A) 300x600”得 KL1(2A)</summary>
        Public Shared Function Get_Lname(ByVal t As String) As String
            ' The lazy name stops before whitespace, before a digits-x-digits section, or at the
            ' end of the string. Leading spaces are skipped.
            Return Regex.Match(If(t, ""), "^\s*(?<N>\S+?)(?=\s|\d+[xX×*]\d+|$)").Groups("N").Value
        End Function

        ''' <summary>跨上标注文字的规整（CAD_Text.FUCase）：全角转半角、字母大写；CText_2 单行，CText_3/4 多行</summary>
        Public Shared Function CText_2(ByVal t As String) As String
            ' Lines are joined with spaces, e.g. "A" CR LF "B" becomes "A B". Nothing becomes "".
            Return If(CText_4(t), "").Replace(vbCr, "").Replace(vbLf, " ")
        End Function
        ''' <summary>截面的乘号（×、*）写作 x</summary>
        Public Shared Function CText_3(ByVal t As String) As String
            ' This runs after CText_4 has uppercased the text, so a typed "x" becomes X and is
            ' matched here. "300 × 600" becomes "300x600".
            Return If(t Is Nothing, t, Regex.Replace(CText_4(t), "(?<=\d)\s*[X*×]\s*(?=\d)", "x"))
        End Function
        Public Shared Function CText_4(ByVal t As String) As String
            If t Is Nothing Then Return Nothing
            Dim c = t.ToCharArray
            For i = 0 To c.Length - 1
                ' Full-width characters U+FF01–U+FF5E map to ASCII by subtracting FEE0, so "Ｃ"
                ' (FF23) becomes "C" (43). The ideographic space becomes an ordinary space.
                If c(i) >= ChrW(&HFF01) And c(i) <= ChrW(&HFF5E) Then c(i) = ChrW(AscW(c(i)) - &HFEE0) Else If c(i) = ChrW(&H3000) Then c(i) = " "c
            Next
            Return New String(c).ToUpper
        End Function

        ''' <summary>箍筋：级别直径@J1/J2，如 C8@100/200；只有一个间距时 J2 = J1</summary>
        <Serializable()>
        Public Class Gujing
            Public Text3 As String = "", JB As String = "", ZJ As Integer, J1 As Integer, J2 As Integer
            Public Sub New(ByVal t As String, Optional ByVal Check As Boolean = False)
                Text3 = If(t, "").Trim()
                ' "C8@100/200" gives C, 8, 100, 200. "C8@150" gives J2 = J1 = 150. If there is no
                ' match, every value is left at zero and only Text3 is kept.
                Dim m = Regex.Match(Text3, "(?<JB>[A-Za-z]+)(?<ZJ>\d+)@(?<J1>\d+)(/(?<J2>\d+))?")
                If Not m.Success Then Return
                JB = m.Groups("JB").Value.ToUpper
                ZJ = Val(m.Groups("ZJ").Value)
                J1 = Val(m.Groups("J1").Value)
                J2 = If(m.Groups("J2").Success, Val(m.Groups("J2").Value), J1)
            End Sub
            Public ReadOnly Property Text As String
                Get
                    Return Text3
                End Get
            End Property
        End Class

        ''' <summary>柱段标高：起~止或起,止（米），Sb、Eb 为毫米</summary>
        <Serializable()>
        Public Class ZhuBdao
            Public Text As String = "", Sb As Long, Eb As Long
            Public Sub New(ByVal t As String)
                Text = If(t, "").Trim()
                ' Full-width tilde and comma are accepted as separators. Val always reads '.' as
                ' the decimal point.
                Dim m = Regex.Match(Text, "(?<S>-?\d+(\.\d+)?)\s*[~～,，]\s*(?<E>-?\d+(\.\d+)?)")
                If Not m.Success Then Return
                ' Metres are converted to millimetres with rounding. "-0.05~3.55" gives Sb -50 and
                ' Eb 3550.
                Sb = Math.Round(Val(m.Groups("S").Value) * 1000)
                Eb = Math.Round(Val(m.Groups("E").Value) * 1000)
            End Sub
        End Class
    End Class
End Namespace
