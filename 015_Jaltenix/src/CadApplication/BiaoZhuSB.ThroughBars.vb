Imports System.Text.RegularExpressions
Namespace Global
    Partial Public Class BiaoZhuSB
        ''' <summary>梁的纵筋：Type 是锚固方式（"直锚"、"右弯锚"，腰筋 "G" 构造、"N" 抗扭），Shape 是算法</summary>
        Partial Public Class Gjing
            Public Type As String = "直锚", Shape As Jaltenix.计算方法
            ''' <summary>isGN：读腰筋，如 G4C12（构造）、N4C12（抗扭）</summary>
            Public Sub New(ByVal t As String, ByVal isGN As Boolean)
                ' The text after a G or N that is not preceded by a letter is parsed as the group.
                ' For example, "N4C12" yields "4C12", so SL is 4, JB is C and ZJ is 12. No match
                ' gives "" and zero values.
                Me.New(If(isGN, Regex.Match(If(t, "").ToUpper, "(?<![A-Z])[GN](?<G>\d*[A-E]\d+)").Groups("G").Value, t))
                ' Type becomes the letter "G" or "N" only when a group was read (ZJ > 0);
                ' otherwise the default anchorage stays.
                If isGN And ZJ > 0 Then Type = Regex.Match(t.ToUpper, "(?<![A-Z])[GN](?=\d*[A-E]\d+)").Value
            End Sub
        End Class

        Partial Public Class GjingP
            ''' <summary>上部筋从前一处通过来：这一处第 Pai 排有它（同级别直径、根数不少于它，支座的标注含通长筋）</summary>
            Public Function 上通(ByVal g As Gjing, ByVal Pai As Integer) As Boolean
                Return 充满G(g, Pai)
            End Function
            ''' <summary>通过来的筋已由前一处的筋带走，从这一处减掉</summary>
            Public Sub 设上通(ByVal g As Gjing, ByVal Pai As Integer)
                分离G(g, Pai)
            End Sub
            ''' <summary>第 Pai 排有同级别直径、根数不少于 g 的一组：下部筋能通过来</summary>
            Public Function 充满G(ByVal g As Gjing, ByVal Pai As Integer) As Boolean
                ' A group qualifies only with exactly the same grade and diameter in row Pai and
                ' at least g.SL bars.
                Return Items.Exists(Function(i) i.Pai = Pai And i.SL >= g.SL And i.JB = g.JB And i.ZJ = g.ZJ)
            End Function
            ''' <summary>通过来的 g.SL 根从那一组减掉（减完则取掉）</summary>
            Public Sub 分离G(ByVal g As Gjing, ByVal Pai As Integer)
                ' Expects 充满G(g, Pai) to be True; the same predicate then finds the first
                ' qualifying group.
                Dim i = Items.Find(Function(x) x.Pai = Pai And x.SL >= g.SL And x.JB = g.JB And x.ZJ = g.ZJ)
                ' Text is rebuilt from the reduced count, e.g. 4C25 minus 2 gives "2C25".
                i.SL -= g.SL : i.Text = i.SL & i.JB & i.ZJ
                ' An emptied group is removed, so Count and GetN no longer see it.
                If i.SL = 0 Then Items.Remove(i)
            End Sub
        End Class
    End Class
End Namespace
