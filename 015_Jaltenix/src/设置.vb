' Holds reinforcement detailing settings (default numbers, grade tables, formula strings and text
' tables) and turns them into lengths, counts and chosen table rows for a given bar, section size
' or support. Most length members substitute placeholders in a formula string: Nmg becomes the Lae
' result, /N the diameter, De "*diameter", and H and W the section sizes. They then pass the text
' to Eval or Eval2 and fall back to a fixed multiple when the result is 0. Lle, GetLong, Gouc and
' GetLae build on Lae, and GetWanGou first asks GetGou2, which reads the shared 梁分析.集注 state. The
' text tables 箍筋表 and 腰筋表 are split on CRLF and scanned top to bottom, and the first accepted line
' wins.
Imports System.Text.RegularExpressions
Imports ZGDI.Formula

''' <summary>
''' Serializable so every setting, table and formula string below can be saved and restored as one
''' object.
''' </summary>
<Serializable()> _
Public Class 设置
    ''' <summary>
    ''' Multiplier of the diameter used by Lae, indexed by the bar's JB letter: A gives 0, B 1, C 2,
    ''' and D or any later letter 3.
    ''' </summary>
    Public Mg() As Integer = {20, 30, 30, 50}
    Public L5 As Boolean = False
    Public SelColor As Integer = 1
    Public F14 As Boolean = True
    Public F15 As Boolean = True
    Public F30 As Boolean = False
    Public F20 As Integer = 10, F21 As Integer = 5
    ''' <summary>
    ''' Filled only by Set接头: each key is a number found in one of the group strings, and its value
    ''' is that group's index, 0 to 4.
    ''' </summary>
    Public F31 As New SortedList(Of Integer, Integer)
    Public PaiJu As Integer = 400
    Public TooL(2, 2) As Integer
    Public FormTo As Boolean = False
    Public isFenW As Boolean = False
    Public 取整 As New List(Of Integer)
    Public 肢分 As Boolean = False
    Public 拾序(6) As Boolean
    Public Lxmg As Integer = 12, Taoxmg As Integer = 15
    ''' <summary>
    ''' Evaluated by GetLong or Lle. "De" turns into "*diameter", so "45De" at diameter 20 becomes
    ''' "45*20" = 900. Nmg is replaced by Lae, so the default Nmg text evaluates to Lae itself.
    ''' </summary>
    Public Gmg As String = "45De"
    Public Nmg As String = "Nmg"
    Public Zdj As String = "40De"
    Public Gdj As String = "45De"
    Public Ndj As String = "40De"
    ''' <summary>
    ''' GYcai holds "diameter,length" pairs separated by semicolons, and Ycai reads it.
    ''' </summary>
    Public JaLi As Integer = 150, GYcai As String = "10,5;12,6;16,8;20,10"
    ''' <summary>
    ''' Pan holds per-row values for GetPan, where row i reads element i-1 and later rows reuse the
    ''' last one.
    ''' </summary>
    Public Pan() As Integer = {3, 4, 5}, TaoBao As Integer = 50
    ''' <summary>
    ''' _F2 is chosen by column width in ZhuBao, and TiaoPan is read by GetTiaoPan starting from row
    ''' 2.
    ''' </summary>
    Public _F2() As Integer = {100, 50}, TiaoPan() As Single = {0.75, 0.6}
    Public OTaoH As Integer = 80, SPaisJ As Integer = 50, XPaisJ As Integer = 50
    ''' <summary>
    ''' Fuban is the clear-height threshold in FubanYJ. BanHou is subtracted from the section height
    ''' wherever a clear height is needed.
    ''' </summary>
    Public YanBao As String = "25b", YanBaoH1 As String = "h/2", YanBaoH2 As Integer = 100, Fuban As Integer = 450, BanHou As Integer = 100
    Public YanCyvatix2 As String = "4C12"

    Public GuCyvatixW As Integer = 50, GuCyvatixH As Integer = 50, GuCyvatixL As Integer = 30, LaGouW As Integer = 30
    ''' <summary>
    ''' In LaGou, each "&lt;count&gt;b" token is preceded by a condition that GetLaGou evaluates.
    ''' JiaMiQu uses H for the section height.
    ''' </summary>
    Public LaGou As String = "((H-20)/200-1)*2b10@400", JiaMiQu As String = "1.5*H"
    ''' <summary>
    ''' Hook formulas chosen by GetWanGou. In them, H is the section height passed in, not the
    ''' letter.
    ''' </summary>
    Public KLsgou As String = "45De", WKLsgou As String = "35De", KZLsgou As String = "H"
    Public Taosgou As String = "45De", Lxgou As String = "45De", KLxgou As String = "45De", NGxgou As String = "45De"
    Public F23() As Integer = {12, 15, 10}, F24 As Integer = 10
    ''' <summary>
    ''' For each of these four tables, GetAbe picks the row with K (0 to 2) and the column with a
    ''' code from 30a to 50c, and each table supplies one of the four values it returns.
    ''' </summary>
    Public ABE_300(,) As Integer = {{45, 39, 35, 32, 29, 28, 26, 25, 24}, {41, 36, 32, 29, 26, 25, 24, 23, 22}, {39, 34, 30, 28, 25, 24, 23, 22, 21}}
    Public ABE_335(,) As Integer = {{44, 38, 33, 31, 29, 26, 25, 24, 24}, {40, 35, 31, 28, 26, 24, 23, 22, 22}, {38, 33, 29, 27, 25, 23, 22, 21, 21}}
    Public ABE_400(,) As Integer = {{0, 46, 40, 37, 33, 32, 31, 30, 29}, {0, 42, 37, 34, 30, 29, 28, 27, 26}, {0, 40, 35, 32, 29, 28, 27, 26, 25}}
    Public ABE_500(,) As Integer = {{0, 55, 49, 45, 41, 39, 37, 36, 35}, {0, 50, 45, 41, 38, 36, 34, 33, 32}, {0, 48, 43, 39, 36, 34, 32, 31, 30}}
    ''' <summary>
    ''' Only ABE(0) is read here; Lle passes it to GetAbe as the row index.
    ''' </summary>
    Public ABE() As Integer = {1, 4}
    ''' <summary>
    ''' CRLF-separated text tables, scanned line by line by GetLL, Get箍筋/Get箍筋H and Get腰筋.
    ''' </summary>
    Public LL表 As String = "", 箍筋表 As String = "", 腰筋表 As String = ""
    ''' <summary>
    ''' Returns the group index that Set接头 recorded for this number, or -1 when the number is not in
    ''' any group.
    ''' </summary>
    Default ReadOnly Property Get接头(ByVal f As Single) As Integer
        Get
            If F31.ContainsKey(f) Then
                Return F31(f)
            End If
            Return -1
        End Get
    End Property
    ''' <summary>
    ''' Rebuilds F31 from scratch, and only the first five strings are read. With {"12 14", "14 16"}
    ''' the map becomes 12→0, 14→0, 16→1, because the first group that lists a number keeps it.
    ''' </summary>
    Sub Set接头(ByVal value() As String)
        F31 = New SortedList(Of Integer, Integer)
        For j = 0 To value.Length - 1
            If j < 5 Then
                Dim t$ = value(j)
                If t IsNot Nothing Then
                    While Regex.IsMatch(t, "\d+")
                        Dim Ma As Match = Regex.Match(t, "\d+")
                        Dim ff As Integer = Val(Ma.Value)
                        If Not F31.ContainsKey(ff) Then F31.Add(ff, j)
                        ' Removes just the first digit run, so the next pass of the loop finds the
                        ' following number and the loop ends once no digits remain.
                        t = New Regex("\d+").Replace(t, "", 1)
                    End While
                End If
            End If
        Next
    End Sub
    ReadOnly Property Ycai(ByVal ZJ As Single) As Integer
        Get
            ' Val stops at the comma, so when no pair matches, the default is the first number in
            ' GYcai (10 with the default text).
            Dim temp% = Val(GYcai)
            Dim Ycs$ = GYcai
            Dim Pa$ = "(?<Z>\d+)\,(?<C>\d+)"
            While Regex.IsMatch(Ycs, Pa)
                Dim m As Match = Regex.Match(Ycs, Pa)
                Dim tempZ! = Val(m.Groups("Z").Value)
                ' The first pair whose diameter equals ZJ supplies the length.
                If tempZ = ZJ Then
                    temp = Val(m.Groups("C").Value)
                    Exit While
                End If
                Ycs = New Regex(Pa).Replace(Ycs, "", 1)
            End While
            ' The result is clamped to 4500–12000. With the default GYcai, ZJ 12 gives 6, which is
            ' raised to 4500.
            If temp > 12000 Then temp = 12000
            If temp < 4500 Then temp = 4500
            Return temp
        End Get
    End Property
    ''' <summary>
    ''' Anchorage length is Mg for the grade times the diameter, and 10% more above diameter 25. For
    ''' example, JB "B" at diameter 28 gives 30*28*1.1 = 924.
    ''' </summary>
    ReadOnly Property Lae(ByVal Gjing As BiaoZhuSB.Gjing) As Integer
        Get
            Dim i! = Asc(Gjing.JB) - 65
            If i > 3 Then i = 3
            i = Mg(i)
            Return i * Gjing.ZJ * If(Gjing.ZJ > 25, 1.1, 1)
        End Get
    End Property
    ''' <summary>
    ''' Picks Gdj for type G, Ndj for type N and Zdj for every other type, then evaluates that
    ''' formula with Lae or a table value as Nmg.
    ''' </summary>
    ReadOnly Property Lle(ByVal Gjing As BiaoZhuSB.Gjing) As Integer
        Get
            Dim sr$ = ""
            Select Case Gjing.Type
                Case "G"
                    sr = Gdj
                Case "N"
                    sr = Ndj
                Case Else
                    sr = Zdj
            End Select
            Dim abeL% = 0
            ' An "abe:xxx" token replaces the Lae multiplier with a table value: GetAbe returns
            ' one value per grade table, and the grade index (A=0 … D+=3) picks one of them.
            If Regex.IsMatch(sr, "abe:\w{3}") Then
                Dim mm As Match = Regex.Match(sr, "abe:\w{3}")
                ' "abe:" is four characters, so Mid from position 5 leaves the three-character
                ' code such as "30b".
                Dim Itab$ = Mid(mm.Value, 5)
                Dim ii! = Asc(Gjing.JB) - 65
                If ii > 3 Then ii = 3
                abeL = GetAbe(Itab, ABE(0))(ii) * If(Gjing.ZJ > 25, 1.1, 1)
                abeL *= Gjing.ZJ
                sr = New Regex("abe:\w{3}").Replace(sr, "")
            End If
            ' A code that GetAbe does not know yields 0 here, so Lae is used instead.
            If abeL = 0 Then abeL = Lae(Gjing)
            sr = sr.Replace("@", "")
            sr = sr.Replace("w", "")
            sr = sr.Replace("Nmg", abeL)
            ' The default Zdj "40De" at diameter 20 becomes "40*20", which evaluates to 800.
            sr = sr.Replace("/N", Gjing.ZJ).Replace("De", "*" & Gjing.ZJ)
            sr = Eval(sr)
            abeL = Val(sr)
            ' When the formula evaluates to 0, the result falls back to 1.4 times Lae.
            If abeL = 0 Then abeL = Lae(Gjing) * 1.4
            Return abeL
        End Get
    End Property
    ''' <summary>
    ''' Same substitution as Lle but always with Lae as Nmg and no table lookup; the result is
    ''' whatever Val reads from Eval's text.
    ''' </summary>
    Function GetLong(ByVal txt$, ByVal Gjing As BiaoZhuSB.Gjing) As Integer
        Dim s$ = txt.Replace("Nmg", Lae(Gjing))
        s = s.Replace("/N", Gjing.ZJ).Replace("De", "*" & Gjing.ZJ)
        s = Eval(s)
        Return Val(s)
    End Function
    ''' <summary>
    ''' Starts from Lae and adjusts by anchor type. For 右弯锚 on a Z/ZH support it becomes
    ''' Lxmg*diameter, or 12*diameter if Lxmg is 0. On a BK support, 右弯锚 and 直锚 get at least 600.
    ''' Types G and N use their formulas, with 15*diameter when the formula gives 0.
    ''' </summary>
    ReadOnly Property GetLae(ByVal Gjing As BiaoZhuSB.Gjing, Optional ByVal 支座 As Object = Nothing) As Integer
        Get
            Dim abeL% = Lae(Gjing)
            Select Case Gjing.Type
                Case "右弯锚"
                    If 支座 IsNot Nothing Then
                        ' 支座 is an Object, so 类型 is resolved at run time and the support must
                        ' expose that member.
                        If 支座.类型 = "Z" Or 支座.类型 = "ZH" Then
                            abeL = Lxmg * Gjing.ZJ
                            If abeL = 0 Then abeL = 12 * Gjing.ZJ
                        End If
                        If 支座.类型 = "BK" Then abeL = Math.Max(abeL, 600)
                    End If
                Case "直锚"
                    If 支座 IsNot Nothing Then
                        If 支座.类型 = "BK" Then abeL = Math.Max(abeL, 600)
                    End If
                Case "G"
                    abeL = GetLong(Gmg, Gjing)
                    If abeL = 0 Then abeL = 15 * Gjing.ZJ
                Case "N"
                    abeL = GetLong(Nmg, Gjing)
                    If abeL = 0 Then abeL = 15 * Gjing.ZJ
            End Select
            Return abeL
        End Get
    End Property
    ''' <summary>
    ''' Returns the row's value from Pan, e.g. with {3,4,5} row 2 gives 4 and row 7 gives the last
    ''' value, 5. The exception is when L5 is on and a 柱 of type Z lacks 扭筋 or 扭间距, which returns 5.
    ''' </summary>
    ReadOnly Property GetPan(ByVal i As Integer, ByVal 支座 As Object) As Integer
        Get
            Dim T% = 0
            If TypeOf 支座 Is 柱 And L5 Then
                If CType(支座, 柱).类型 = "Z" Then
                    If 支座.扭筋 Is Nothing Or 支座.扭间距 Is Nothing Then T = 5
                End If
            End If
            If T = 0 Then
                If i > Pan.Length Then
                    T = Pan.Last
                Else
                    T = Pan(i - 1)
                End If
            End If
            Return T
        End Get
    End Property
    ''' <summary>
    ''' Columns no wider than 300 get _F2(1) (50 by default), and wider ones get _F2(0) (100).
    ''' </summary>
    ReadOnly Property ZhuBao(ByVal Z As 柱) As Integer
        Get
            If Z.Width <= 300.0 Then Return _F2(1)
            Return _F2(0)
        End Get
    End Property
    ''' <summary>
    ''' Row i reads TiaoPan(i-2). With the two defaults, row 2 gives 0.75, row 3 gives 0.6, and row
    ''' 4 or later returns the last value.
    ''' </summary>
    ReadOnly Property GetTiaoPan(ByVal i As Integer) As Single
        Get
            If i - 1 > TiaoPan.Length Then
                Return TiaoPan.Last
            Else
                Return TiaoPan(i - 2)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Evaluates YanBaoH1 with /N replaced by Z, and uses 20*Z when that yields 0.
    ''' </summary>
    ReadOnly Property YanBaoL(ByVal Z As Single) As Integer
        Get
            Dim temp% = 0
            Dim sr As String = YanBaoH1.Replace("/N", Z)
            temp = Val(Eval(sr))
            If temp = 0 Then temp = 20 * Z
            Return temp
        End Get
    End Property
    ''' <summary>
    ''' Returns a G-type Gjing, or Nothing when Fuban or the parsed diameter is 0 or the clear
    ''' height H-BanHou is below Fuban.
    ''' </summary>
    ReadOnly Property FubanYJ(ByVal H As Integer)
        Get
            Dim jm As Object = Nothing
            With New BiaoZhuSB.Jb_Zj(YanCyvatix2)
                If Fuban > 0 And .ZJ > 0 Then
                    Dim temp% = H - BanHou
                    If temp >= Fuban Then
                        ' The Double result is rounded to Integer. For H=700 and BanHou 100,
                        ' 600/200-1 = 2, so the first constructor argument is 4.
                        Dim i% = (temp / 200 - 1)
                        If i > 0 Then
                            jm = New BiaoZhuSB.Gjing(i * 2, .JB, .ZJ, "G", 1)
                        End If
                    End If
                End If
            End With
            Return jm
        End Get
    End Property

    ''' <summary>
    ''' Like GetLong, but H is also replaced by the height. This happens after Nmg is replaced, so
    ''' an H never appears inside the substituted number.
    ''' </summary>
    Function Gouc(ByVal txt$, ByVal Gjing As BiaoZhuSB.Gjing, ByVal H%) As Integer
        Dim s$ = txt.Replace("Nmg", Lae(Gjing))
        s = s.Replace("H", H)
        s = s.Replace("/N", Gjing.ZJ).Replace("De", "*" & Gjing.ZJ)
        s = Eval(s)
        Return Val(s)
    End Function
    ''' <summary>
    ''' Any non-zero value from GetGou2 wins. Otherwise the hook formula depends on the support and
    ''' anchor type, and straight (直锚) and non-column cases are negated. For example, KZLsgou "H" at
    ''' H=600 gives -600.
    ''' </summary>
    ReadOnly Property GetWanGou(ByVal Gjing As BiaoZhuSB.Gjing, ByVal H%, ByVal 支座 As Object) As Integer
        Get
            Dim gou% = GetGou2(Gjing, 支座)
            If gou = 0 Then
                If TypeOf 支座 Is 柱 Then
                    ' This branch covers only first-layer (Pai 1) straight bars on Z/ZH columns
                    ' that lack 扭筋 or 扭间距.
                    If (支座.类型 = "Z" Or 支座.类型 = "ZH") And Gjing.Pai = 1 And (支座.扭筋 Is Nothing Or 支座.扭间距 Is Nothing) And Gjing.Type = "直锚" Then
                        Select Case 支座.类型
                            Case "ZH"
                                gou = -Gouc(WKLsgou, Gjing, H)
                            Case "Z"
                                gou = -Gouc(KZLsgou, Gjing, H)
                        End Select
                    Else
                        If Gjing.Type = "直锚" Then gou = -Gouc(KLsgou, Gjing, H)
                        If Gjing.Type = "右弯锚" Then
                            If 支座.类型 = "Z" Or 支座.类型 = "ZH" Then
                                gou = Gouc(Lxgou, Gjing, H)
                            Else
                                gou = Gouc(KLxgou, Gjing, H)
                            End If
                        End If
                        If Gjing.Type = "N" Or Gjing.Type = "G" Then gou = Gouc(NGxgou, Gjing, H)
                    End If
                Else
                    ' Supports that are not 柱 use the Taosgou formula, negated.
                    gou = -Gouc(Taosgou, Gjing, H)
                End If
            End If
            Return gou
        End Get
    End Property
    ''' <summary>
    ''' Non-zero only when 梁分析.集注.isJL is set. Then type L uses F24, a support of type 集柱 uses
    ''' F23(1), and any other support uses F23(0), each times the diameter. For example, 12*20 = 240
    ''' at diameter 20, negated for 右弯锚.
    ''' </summary>
    ReadOnly Property GetGou2(ByVal Gjing As BiaoZhuSB.Gjing, ByVal 支座 As Object) As Integer
        Get
            Dim gou% = 0
            If 梁分析.集注.isJL Then
                If 梁分析.集注.类型 = "L" Then
                    gou = F24 * Gjing.ZJ
                ElseIf 支座.GetType.Name = "集柱" Then
                    gou = F23(1) * Gjing.ZJ
                Else
                    gou = F23(0) * Gjing.ZJ
                End If
                If Gjing.Type = "右弯锚" Then gou = gou * -1
            End If
            Return gou
        End Get
    End Property
    ''' <summary>
    ''' Evaluates JiaMiQu with the height and uses 1.5*H when that yields 0, never returning less
    ''' than 500. H=300 gives 450, raised to 500, while H=600 gives 900.
    ''' </summary>
    ReadOnly Property Jamiqu(ByVal H%) As Integer
        Get
            Dim s% = 0
            Dim sr As String = JiaMiQu.Replace("H", H)
            s = Val(Eval(sr))
            If s = 0 Then s = 1.5 * H
            Return {s, 500}.Max
        End Get
    End Property
    ''' <summary>
    ''' After substitution, each "&lt;digits&gt;b" token is preceded by a condition. The first
    ''' condition for which Eval2 returns 1 selects that token, such as "2b".
    ''' </summary>
    ReadOnly Property GetLaGou(ByVal Gjing As BiaoZhuSB.Gujing, ByVal W%, ByVal H%) As String
        Get
            Dim sr As String = ""
            Dim s As String = LaGou.Replace("W", W)
            s = s.Replace("H", H)
            s = s.Replace("/N", Gjing.ZJ)
            s = s.Replace("@", "")
            Dim pa As String = "\d+b"
            Dim t As String = s
            Dim ma As Match
            While Regex.IsMatch(t, pa)
                ma = Regex.Match(t, pa)
                Dim Ty As String = ma.Value
                Dim i% = InStr(t, Ty)
                Dim top As String = Mid(t, 1, i - 1)
                ' Cutting from one character before the token keeps the preceding character in
                ' front of the next condition segment.
                t = Mid(t, Math.Max(i - 1, 1))
                t = New Regex(pa).Replace(t, "", 1)
                If Eval2(top) = 1 Then
                    sr = Ty
                    Exit While
                End If
            End While
            ' If no condition holds, the first token is used, or JB followed by the diameter when
            ' the formula has no token at all.
            If sr = "" Then
                If Regex.IsMatch(s, pa) Then
                    ma = Regex.Match(s, pa)
                    sr = ma.Value
                Else
                    sr = Gjing.JB & Gjing.ZJ
                End If
            End If
            Return sr
        End Get
    End Property
    ''' <summary>
    ''' Maps the codes 30a–50c to columns 0–8. An unknown code or a K outside 0–2 returns four
    ''' zeros, which callers treat as "no table value".
    ''' </summary>
    ReadOnly Property GetAbe(ByVal C As String, ByVal K As Integer) As Integer()
        Get
            Dim h As Integer = -1
            Select Case C
                Case "30a"
                    h = 0
                Case "30b"
                    h = 1
                Case "30c"
                    h = 2
                Case "40a"
                    h = 3
                Case "40b"
                    h = 4
                Case "40c"
                    h = 5
                Case "50a"
                    h = 6
                Case "50b"
                    h = 7
                Case "50c"
                    h = 8
            End Select
            If h > -1 And K > -1 And K < 3 Then
                Return {ABE_300(K, h), ABE_335(K, h), ABE_400(K, h), ABE_500(K, h)}
            Else
                Return {0, 0, 0, 0}
            End If
        End Get
    End Property
    ReadOnly Property GetLL(ByVal name As String) As String
        Get
            Dim I As String = ""
            ' "GZ3" becomes the pattern "3[ab]([+-]\d+)?". The pattern is not anchored, so it may
            ' match anywhere inside a line, and an empty string is returned when no line matches.
            name = name.Replace("GZ", "") & "[ab]([+-]\d+)?"
            Dim th() = Split(LL表, vbCrLf)
            For Each t As String In th
                If Regex.IsMatch(t, name) Then
                    I = t
                    Exit For
                End If
            Next
            Return I
        End Get
    End Property
    ''' <summary>
    ''' Ty(0) is a size and Ty(1) a qualifier, and both elements must exist. If Ty(0) is set, a line
    ''' tagged "@[size…]" with that size is taken directly. An untagged-size line with no qualifier
    ''' is taken only when Ty(1) is empty, and is otherwise kept as a fallback.
    ''' </summary>
    ReadOnly Property Get箍筋(ByVal W As Integer, ByVal H As Integer, ByVal Ty() As String) As Object
        Get
            Dim Lj$ = ""
            Dim Th() = Split(箍筋表, vbCrLf)
            Dim Taotou As String = ""
            For i = 0 To Th.Length - 1
                Dim t As String = Th(i)
                Dim Pa$
                If Not Ty(0) = "" Then
                    Pa = "@\[(?<size>\d+)(?<L>.*)\]"
                    If Regex.IsMatch(t, Pa) Then
                        Dim m As Match = Regex.Match(t, Pa)
                        If Ty(0) = m.Groups("size").Value Then
                            If m.Groups("L").Value = "" Then
                                If Ty(1) = "" Then
                                    Lj = t
                                    Exit For
                                Else
                                    Taotou = t
                                End If
                            Else
                                If Not Ty(1) = "" Then
                                    Lj = t
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                End If
                ' Lines not taken by tag are tested as conditions. The first "a+b" token with H
                ' and W substituted must evaluate to "yes", and the substituted line is what gets
                ' stored.
                If Lj = "" Then
                    t = t.Replace("H", H)
                    t = t.Replace("W", W)
                    Dim s As String = GetFormula(t)
                    If Not s = "" Then
                        s = Eval2(s)
                        If s = "yes" Then
                            Lj = t
                            Exit For
                        End If
                    End If
                End If
            Next
            ' The remembered plain-size line is used only when a qualifier was requested and
            ' nothing else matched.
            If Lj = "" And Not Taotou = "" And Not Ty(1) = "" Then
                Lj = Taotou
            End If
            ' Returns Nothing unless the chosen line parses into a Gujing with a positive diameter
            ' and J1.
            Dim gj As New BiaoZhuSB.Gujing(Lj, True)
            If gj.ZJ > 0 And gj.J1 > 0 Then Return gj
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Returns F from the first "[Z,F]" pair whose Z equals J and stops at that line, or 0 if no
    ''' line has such a pair.
    ''' </summary>
    ReadOnly Property Get箍筋H(ByVal J As Integer) As Integer
        Get
            Dim N$ = "", Th() = Split(箍筋表, vbCrLf)
            Dim X As String = "\[(?<Z>\d+)\,(?<F>\d+)\]"
            Dim H As Integer = 0
            Dim yestrue As Boolean = False
            For i = 0 To Th.Length - 1
                Dim t As String = Th(i)
                While Regex.IsMatch(t, X)
                    Dim Mm As Match = Regex.Match(t, X)
                    If J = Val(Mm.Groups("Z").Value) Then
                        H = Val(Mm.Groups("F").Value)
                        If H < 0 Then H = 0
                        yestrue = True
                        Exit While
                    End If
                    t = New Regex(X).Replace(t, "", 1)
                End While
                If yestrue Then Exit For
            Next
            Return H
        End Get
    End Property
    ''' <summary>
    ''' Substitutes SL (the clear height H-BanHou), H and W into each 腰筋表 line. The first line whose
    ''' formula evaluates to "yes" is kept, rewritten by 检查腰筋, and returned as a Gjing only if its
    ''' diameter and SL are positive.
    ''' </summary>
    ReadOnly Property Get腰筋(ByVal W%, ByVal H%)
        Get
            Dim Lj$ = "", A% = H - BanHou
            Dim Th() = Split(腰筋表, vbCrLf)
            For i = 0 To Th.Length - 1
                Dim t As String = Th(i)
                t = t.Replace("SL", A)
                t = t.Replace("H", H)
                t = t.Replace("W", W)
                Dim s As String = GetFormula(t)
                If Not s = "" Then
                    s = Eval2(s)
                    If s = "yes" Then
                        Lj = t
                        Exit For
                    End If
                End If
            Next
            Lj = 检查腰筋(Lj, H)
            Dim gj As New BiaoZhuSB.Gjing(Lj, True)
            If gj.ZJ > 0 And gj.SL > 0 Then Return gj
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Reads the first "[n]" or "[n+m]" tag. A count of 0 is derived from the height in the same
    ''' way as GetSLyao. An empty string is returned when there is no tag or the count stays 0.
    ''' </summary>
    Function 检查腰筋(ByVal txt$, ByVal H As Integer) As String
        Dim sr$ = "", s$ = "\[(?<Slname>\d+)(?<da>\+?\d+)?\]"
        If Regex.IsMatch(txt, s) Then
            Dim m As Match = Regex.Match(txt, s)
            If Not m.Groups("da").Value = "" Or Not m.Groups("Slname").Value = "" Then
                Dim Ziwai As String = m.Groups("da").Value, SL% = Val(m.Groups("Slname").Value)
                If Ziwai = "" Then Ziwai = "G"
                If SL = 0 Then
                    Dim zc% = H - BanHou
                    If zc >= 450 Then
                        Dim i% = (zc / 200 - 1)
                        If i > 0 Then SL = i * 2
                    End If
                End If
                If SL > 0 Then
                    sr = Ziwai & SL & m.Groups("da").Value & m.Groups("Slname").Value
                End If
            End If
        End If
        Return sr
    End Function
    ''' <summary>
    ''' For clear height H-BanHou of 450 or more, the count is twice the rounded value of (clear/200
    ''' - 1). H=650 gives 550/200-1 = 1.75, rounded to 2, so 4. Below 450 it returns 0.
    ''' </summary>
    Function GetSLyao(ByVal H As Integer)
        Dim SL% = 0
        Dim zc% = H - BanHou
        If zc >= 450 Then
            Dim i% = (zc / 200 - 1)
            If i > 0 Then SL = i * 2
        End If
        Return SL
    End Function
    ''' <summary>
    ''' Returns the first whitespace-free run that contains a '+' with text on both sides, such as
    ''' "W&gt;300+H&lt;600", or an empty string when none exists.
    ''' </summary>
    Function GetFormula(ByVal tet As String) As String
        Dim sr$ = ""
        Dim Pa As String = "[\S]+"
        Dim fa = Pa & "(\+" & Pa & ")+"
        If Regex.IsMatch(tet, fa) Then
            Dim ma As Match = Regex.Match(tet, fa, RegexOptions.IgnoreCase)
            sr = ma.Value
        End If
        Return sr
    End Function

End Class
